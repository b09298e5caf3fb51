''' <summary>
''' Holds the outcome of a font operation as a code and a readable message, starting as success with
''' "OK". Setting ResultCode also overwrites the message with the fixed text for that code. A custom
''' ResultMessage therefore has to be assigned after the code, or the next ResultCode assignment
''' will replace it.
''' </summary>
Public Class FontManagerResult
Private _ResultCode As fmResultCode
Private _ResultMessage As String

    Public Sub New()
        _ResultCode = fmResultCode.Success
        _ResultMessage = "OK"
    End Sub

    Public Property ResultCode() As fmResultCode
Get
    Return _ResultCode
End Get
Set(ByVal Value As fmResultCode)
    _ResultCode = Value
    ' Each listed code gets its own fixed text, so the code and the message stay consistent unless
    ' the message is changed afterwards.
    Select Case Value
        Case fmResultCode.Success
            _ResultMessage = "OK"
        Case fmResultCode.FontAlreadyInstalled
            _ResultMessage = "Font already installed."
        Case fmResultCode.FontNotInstalled
            _ResultMessage = "Font not installed."
        Case fmResultCode.ApiAddFontResourceError
            _ResultMessage = "Win32 API AddFontResource() error."
        Case fmResultCode.ApiRemoveFontResourceError
            _ResultMessage = "Win32 API RemoveFontResource() error."
        Case fmResultCode.ApiRegistryError
            _ResultMessage = "Win32 API Registry error."
        Case fmResultCode.Type1MissingPFM
            _ResultMessage = "Missing Type 1 PFM file"
        Case fmResultCode.Type1MissingPFB
            _ResultMessage = "Missing Type 1 PFB file"
        Case fmResultCode.DeleteError
            _ResultMessage = "Could not delete fonts"
        Case fmResultCode.UnknownError
            _ResultMessage = "Unknown error."
        ' Any code not listed above leaves the message empty.
        Case Else
            _ResultMessage = ""
    End Select
End Set
End Property
    
Public Property ResultMessage() As String
Get
    Return _ResultMessage
End Get
Set(ByVal Value As String)
    ' Changing the message never changes ResultCode.
    _ResultMessage = Value
End Set
End Property

End Class
