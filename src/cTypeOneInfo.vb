' Reads a Type 1 font's metric (.pfm) file and exposes the names, style and size data in it, along
' with the size of a matching .pfb file beside it. Assigning PFMFile does all the work. It
' measures both files and reads a fixed-layout header into pfmHeader. It then checks the header's
' recorded length against the real file, and only when they agree does it take the device, Windows
' and PostScript names from offsets the header gives. The read-only properties return what the
' last assignment left, and before any assignment the parsed string fields are Nothing.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text
''' <summary>
''' Get information on a PFM file
''' </summary>
Public Class cTypeOneInfo
    Private _PFMFile As String = ""
  Private _PFBFile As String = ""
  Private _Copyright As String
  Private _Italic As Boolean
  Private _Bold As Boolean
  Private _Weight As Integer
  Private _DeviceName As String
  Private _WindowsName As String
  Private _PostscriptName As String
    Private _ValidFile As Boolean
    Private _MetricFileSizeBytes As Long = 0
    Private _FontFileSizeBytes As Long = 0
  Private _pfmH As pfmHeader
  Public ReadOnly Property MetricFileSizeBytes() As Long
        Get
            Return _MetricFileSizeBytes
        End Get
    End Property
  ''' <summary>
  ''' CInt rounds half to even, so 1536 bytes (1.5k) and 2560 bytes (2.5k) both give "2k", and 512
  ''' bytes or fewer show "0k".
  ''' </summary>
  Public ReadOnly Property MetricFileSizeString() As String
        Get
            Dim sSize As String = "0k"
            If _MetricFileSizeBytes > 0 Then
                sSize = CInt(_MetricFileSizeBytes / 1024) & "k"
            End If
            Return sSize
        End Get
    End Property
  Public ReadOnly Property FontFileSizeBytes() As Long
        Get
            Return _FontFileSizeBytes
        End Get
    End Property
  Public ReadOnly Property FontFileSizeString() As String
        Get
            Dim sSize As String = "0k"
            If _FontFileSizeBytes > 0 Then
                sSize = CInt(_FontFileSizeBytes / 1024) & "k"
            End If
            Return sSize
        End Get
    End Property
  Public ReadOnly Property PFBFile() As String
        Get
            Return _PFBFile
        End Get
    End Property
  Public Property PFMFile() As String
        Get
            Return _PFMFile
        End Get
        Set(ByVal pValue As String)
            Dim bPotentialProblem As Boolean = True
            _PFMFile = pValue
            'Get the metric file length
            _MetricFileSizeBytes = My.Computer.FileSystem.GetFileInfo(_PFMFile).Length
            ' An empty file clears every parsed result and the outline-file fields, keeping only
            ' the new path.
            If _MetricFileSizeBytes = 0 Then
                Reset()
                _PFBFile = ""
                _FontFileSizeBytes = 0
                Exit Property
            End If
            ' The outline file is looked for next to the metric file under the same base name.
            ' ChangeExtension swaps only the last extension, so "a.b.pfm" pairs with "a.b.pfb".
            _PFBFile = System.IO.Path.ChangeExtension(_PFMFile, "pfb")
            If System.IO.File.Exists(_PFBFile) Then
                'Get the file length
                _FontFileSizeBytes = My.Computer.FileSystem.GetFileInfo(_PFBFile).Length
            Else
                _PFBFile = ""
                _FontFileSizeBytes = 0
            End If
            Dim hFilePFM As Long
            Dim e As Exception
            Dim byteBuff As Byte()
            Dim strBuff As String
            Dim iTemp As Integer
            strBuff = Space(_MetricFileSizeBytes)
            hFilePFM = FreeFile()
            ' The legacy file-number API in binary mode lets FileGet fill the structure field by
            ' field from byte 0.
            FileSystem.FileOpen(hFilePFM, pValue, OpenMode.Binary, _
                        Microsoft.VisualBasic.OpenAccess.Read, Microsoft.VisualBasic.OpenShare.Shared)
            Try
                ' FileGet packs fields with no padding, so each field lands at the offset noted in
                ' pfmHeader. A failure here is caught, and the code goes on with whatever the
                ' structure then holds.
                FileSystem.FileGet(hFilePFM, _pfmH)
            Catch e
                bPotentialProblem = False
            Finally
                FileSystem.FileClose(hFilePFM)
            End Try
            ' The whole file is read again as bytes because the names lie at offsets past the
            ' fixed header.
            byteBuff = My.Computer.FileSystem.ReadAllBytes(pValue)
            strBuff = ByteArrayToString(byteBuff)
            ' When the header's dfSize differs from the real file length, the names are not read
            ' and every result is cleared, so ValidFile reads False.
            If Not CheckFile() Then
                Reset()
                Exit Property
            End If
            ' dfDevice and dfFace are byte offsets into the file, and each name runs up to the
            ' first zero byte.
            _DeviceName = ByteArrayToString(byteBuff, _pfmH.dfDevice)
            _WindowsName = ByteArrayToString(byteBuff, _pfmH.dfFace)
            ' The PostScript name starts right after the face name's terminating zero, taking one
            ' byte per character. A face name "Arial" at offset 200 puts it at 206.
            iTemp = _pfmH.dfFace + _WindowsName.Length + 1
            _PostscriptName = ByteArrayToString(byteBuff, iTemp)
            _Copyright = StripNull(_pfmH.dfCopyright)
            ' Only a dfItalic byte of exactly 1 counts as italic.
            _Italic = (_pfmH.dfItalic = 1)
            _Weight = _pfmH.dfWeight
            ' Weights above 400 count as bold, so 700 is bold and 400 is not.
            _Bold = (_pfmH.dfWeight > 400)
        End Set
    End Property
  Public ReadOnly Property PostScriptName() As String
        Get
            Return _PostscriptName
        End Get
    End Property
  Public ReadOnly Property WindowsName() As String
        Get
            Return _WindowsName
        End Get
    End Property
  Public ReadOnly Property Weight() As Integer
        Get
            Return _Weight
        End Get
    End Property
  Public ReadOnly Property Bold() As Boolean
        Get
            Return _Bold
        End Get
    End Property
  Public ReadOnly Property Italic() As Boolean
        Get
            Return _Italic
        End Get
    End Property
  Public ReadOnly Property Copyright() As String
        Get
            Return _Copyright
        End Get
    End Property
  Public ReadOnly Property ValidFile() As Boolean
        Get
            Return _ValidFile
        End Get
    End Property
  ''' <summary>
  ''' Indicates whether there is an associated PFB file. This is necessary
  ''' for a type 1 font to be valid for embedding in a PDF.
  ''' </summary>
  ''' <returns>True if there is an associated file; otherwise false</returns>
  Public ReadOnly Property HasPFB() As Boolean
        Get
            ' Unlike PFBFile, this checks the disk on every call, so it reflects a .pfb added or
            ' deleted since PFMFile was set.
            If _PFMFile.Length = 0 Then
                Return False
            End If
            Dim sPFBFile As String
            sPFBFile = TrimExt(_PFMFile) & ".pfb"
            'Can we access the file? If not, it may have been deleted since we changed into this folder
            HasPFB = System.IO.File.Exists(sPFBFile)
        End Get
    End Property
  ''' <summary>
  ''' Clears the parsed results and ValidFile but leaves the paths and sizes to the caller.
  ''' </summary>
  Private Sub Reset()
        _Copyright = ""
        _Italic = False
        _Bold = False
        _Weight = 0
        _DeviceName = ""
        _WindowsName = ""
        _PostscriptName = ""
        _ValidFile = False
    End Sub
  Private Function CheckFile() As Boolean

        Dim bValid As Boolean = True

        ' With no path set, the file counts as invalid.
        If _PFMFile.Length = 0 Then
            Me._ValidFile = False
            Return False
        End If

        ' Check that the file length matches the size value in the .pfm file
        If FileLen(_PFMFile) <> _pfmH.dfSize Then
            bValid = False
        End If

        ' Checks complete
        Me._ValidFile = bValid
        Return bValid

    End Function
  ''' <summary>
  ''' InStr is 1-based, so a null at position 6 keeps the first 5 characters.
  ''' </summary>
  Private Function StripNull(ByVal pString As String) As String
        If InStr(pString, Chr(0)) > 0 Then
            Return Left(pString, InStr(pString, Chr(0)) - 1)
        Else
            Return pString
        End If
    End Function

    ''' <summary>
    ''' "C:\fonts\a.pfm" gives "C:\fonts\a", and a name with no dot comes back whole.
    ''' </summary>
    Private Function TrimExt(ByVal pFileName As String) As String
        'Returns the filename without its extension
        Dim i As Integer
        i = InStrRev(pFileName, ".")
        If i > 0 Then
            TrimExt = Left(pFileName, i - 1)
        Else
            TrimExt = pFileName
        End If
    End Function
  ''' <summary>
  ''' Skips every zero byte instead of stopping at the first one, and decodes the rest one byte at a
  ''' time with the system's default code page.
  ''' </summary>
  Private Function ByteArrayToString(ByVal ByteArray As Array) As String

        Dim stringValue As String = ""
        Dim index As Integer

    For index = 0 To ByteArray.Length() - 1
      If CByte(ByteArray(index)).ToString <> 0 Then
        stringValue += Encoding.Default.GetString(ByteArray, index, 1)
      End If
    Next

    Return stringValue

  End Function
  ''' <summary>
  ''' Reads from pStart up to the first zero byte or the end of the array. A pStart at or past the
  ''' end gives an empty string.
  ''' </summary>
  Private Function ByteArrayToString(ByVal ByteArray As Array, ByVal pStart As Integer) As String

        Dim stringValue As String = ""
        Dim index As Integer

    For index = pStart To ByteArray.Length() - 1
      If CByte(ByteArray(index)).ToString = 0 Then Exit For
      stringValue += Encoding.Default.GetString(ByteArray, index, 1)
    Next

    Return stringValue

  End Function
  Private Const DEVICE_POINTER As Integer = 199
  Private Const FACE_POINTER As Integer = 210

  ''' <summary>
  ''' Laid out to match the start of the metric file. The offsets in the comments hold only because
  ''' FileGet packs fields with no padding, so reordering or retyping a field moves every later one.
  ''' </summary>
  Private Structure pfmHeader
    Dim dfVersion As Short '0

        Dim dfSize As Integer '2 length of whole file
        ''' <summary>
        ''' Fixed at 60 characters so FileGet reads exactly 60 bytes, keeping dfType at offset 66.
        ''' </summary>
        <VBFixedString(60)> Dim dfCopyright As String ' 6
        Dim dfType As Short ' 66
        Dim dfPoint As Short ' 68
        Dim dfVertRes As Short ' 70
        Dim dfHorizRes As Short ' 72
        Dim dfAscent As Short '74

        Dim dfInternalLeading As Short ' 76
        Dim dfExternalLeading As Short ' 78
        Dim dfItalic As Byte ' 80 true for italic
        Dim dfUnderline As Byte ' 81 true for underline
        Dim dfStrikeOut As Byte ' 82 true for strike out
        Dim dfWeight As Short ' 83
        Dim dfCharSet As Byte ' 85
        Dim dfPixWidth As Short ' 86
        Dim dfPixHeight As Short ' 88
        Dim dfPitchAndFamily As Byte ' 90
        Dim dfAvgWidth As Short ' 91 avg width of characters in font
        Dim dfMaxWidth As Short '93 max width of any character in the font


        Dim dfFirstChar As Byte ' 95 first char in the font
        Dim dfLastChar As Byte ' 96 last char in the font
        Dim dfDefaultChar As Byte ' 97
        Dim dfBreakChar As Byte ' 98
        Dim dfWidthBytes As Short ' 99

    Dim dfDevice As Integer ' 101 offset of the device name
    Dim dfFace As Integer ' 105 offset of the face name
    Dim dfBitspointer As Integer ' 109
    Dim dfBitsOffset As Integer ' 113

  End Structure
End Class
