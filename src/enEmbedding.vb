' Wraps one font embedding permission. NumericValue lets it be stored or changed, and StringValue
' shows it as a readable label.
Imports System

Public Class EmbeddingType
  Public Enum enEmbedding
    Installable
    Restricted
    PrintPreview
    Editable
  End Enum
  Private mValue As enEmbedding

  Public Sub New(ByVal pEmbeddingValue As enEmbedding)
    mValue = pEmbeddingValue
  End Sub

  Public Property NumericValue() As enEmbedding
    Get
      Return mValue
    End Get
    Set(ByVal pValue As enEmbedding)
      mValue = pValue
    End Set
  End Property

  Public ReadOnly Property StringValue() As String
    Get
      Dim sDTValue As String = ""
      ' Each of the four members has its own label. A number outside them, possible through a
      ' cast, matches no case and gives an empty string.
      Select Case mValue
        Case enEmbedding.Installable
          sDTValue = "Installable embedding"
        Case enEmbedding.Restricted
          sDTValue = "Restricted licence embedding"
        Case enEmbedding.PrintPreview
          sDTValue = "Print & preview embedding"
        Case enEmbedding.Editable
          sDTValue = "Editable embedding"
      End Select
      Return sDTValue
    End Get

  End Property
End Class
