' Wraps one PANOSE family-kind value. NumericValue lets it be read or changed, and StringValue
' turns it into a readable label.
Imports System

Public Class PanoseFamilyType
  Public Enum enPanoseFamily
    ''' <summary>
    ''' Members take default values in declared order starting at 0. PAN_ANY is 0 and
    ''' PAN_FAMILY_PICTORIAL is 5, so a raw number cast to this type lands on the member at that
    ''' position.
    ''' </summary>
    PAN_ANY
    PAN_NO_FIT
    PAN_FAMILY_TEXT_DISPLAY
    PAN_FAMILY_SCRIPT
    PAN_FAMILY_DECORATIVE
    PAN_FAMILY_PICTORIAL
  End Enum
  Private mValue As enPanoseFamily

  Public Sub New(ByVal pPanoseFamilyValue As enPanoseFamily)
    mValue = pPanoseFamilyValue
  End Sub

  Public Property NumericValue() As enPanoseFamily
    Get
      Return mValue
    End Get
    Set(ByVal pValue As enPanoseFamily)
      mValue = pValue
    End Set
  End Property

  Public ReadOnly Property StringValue() As String
    Get
      Dim sDTValue As String = ""
      ' Each enum member maps to one label. A number outside the enum, possible through a cast,
      ' matches no case and gives the empty string.
      Select Case mValue
        Case enPanoseFamily.PAN_ANY
          sDTValue = "Any"
        Case enPanoseFamily.PAN_FAMILY_DECORATIVE
          sDTValue = "Decorative"
        Case enPanoseFamily.PAN_FAMILY_PICTORIAL
          sDTValue = "Pictoral"
        Case enPanoseFamily.PAN_FAMILY_SCRIPT
          sDTValue = "Script"
        Case enPanoseFamily.PAN_FAMILY_TEXT_DISPLAY
          sDTValue = "Text display"
        Case enPanoseFamily.PAN_NO_FIT
          sDTValue = "No category"
      End Select
      Return sDTValue
    End Get

  End Property
End Class
