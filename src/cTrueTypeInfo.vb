Option Explicit On 

Imports System.IO
Imports System.Drawing
Imports System.Text

Public Class cTrueTypeInfo

#Region "[API declarations]"
    Private Declare Function AddFontResource Lib "gdi32" Alias "AddFontResourceA" (ByVal lpszFileName As String) As Integer
    Private Declare Function RemoveFontResource Lib "gdi32" Alias "RemoveFontResourceA" (ByVal lpFileName As String) As Integer
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    ''' <summary>
    ''' Sent to this handle, a message goes to all top-level windows.
    ''' </summary>
    Private Const HWND_BROADCAST As Long = &HFFFF
    Private Const WM_FONTCHANGE As Long = &H1D
    Private Declare Function GetSystemDefaultLCID Lib "kernel32" () As Integer
#End Region

#Region "[Member variables]"
    Private m_Broadcast As Boolean 'used for AddFont() and RemoveFont()
    Private m_FileNameTTF As String
    Private m_FaceName As String 'Unique face name - used in Winword.
    Private m_LocaleID As Integer
    Private m_WasInstalled As Boolean
    Private m_ValidFontFile As Boolean
    Private m_NameRecs() As NAMERECORD
    Private m_PanoseFamily As New PanoseFamilyType(PanoseFamilyType.enPanoseFamily.PAN_ANY)
    Private m_Embedding As New EmbeddingType(EmbeddingType.enEmbedding.Editable)
    Private m_OutlineType As FontOutlineType = FontOutlineType.TrueType
    Private m_Metrics0 As WindowsMetricsV0
    Private m_Metrics1 As WindowsMetricsV1
    Private m_Metrics3 As WindowsMetricsV3
    Private mMetricsVersion As ttfMetricsVersion
    Private m_Strings() As String
    Private m_FileFormat As FontFileFormat
    Private m_Tables() As String
    Private m_TableCount As Integer
    Private m_FileSizeBytes As Long = 0
    Private OT As OFFSETTABLE_OLD
#End Region

#Region "[Enums + structs]"

    Private Enum WindowsMetricsSelectionBit
        bitItalic = 0
        bitUnderscore = 1
        bitNegative = 2
        bitOutlined = 3
        bitStrikeout = 4
        bitBold = 5
        bitRegular = 6
    End Enum

    Private Enum WindowsMetricsEmbeddingBit
        bitInstallable = 0
        bitRestricted = 1
        bitPrintPreview = 2
        bitEditable = 3
    End Enum

    Private Enum ttfMetricsLength
        Version0 = 78
        Version1 = 86
        Version3 = 96
    End Enum

    Private Enum ttfMetricsVersion
        Version0 = 0
        Version1 = 1
        Version3 = 3
    End Enum

    ''' <summary>
    ''' FileGet fills the fields in order, so order and sizes must match the OS/2 table: 16 Shorts,
    ''' 10 panose bytes, 4 Integers, 4 vendor bytes and 8 Shorts make 78 bytes.
    ''' </summary>
    Private Structure WindowsMetricsV0
        Dim Version As Short
        Dim xAvgCharWidth As Short
        Dim usWeightClass As Short
        Dim usWidthClass As Short
        Dim fsType As Short
        Dim ySubscriptXSize As Short
        Dim ySubscriptYSize As Short
        Dim ySubscriptXOffset As Short
        Dim ySubscriptYOffset As Short
        Dim ySuperscriptXSize As Short
        Dim ySuperscriptYSize As Short
        Dim ySuperscriptXOffset As Short
        Dim ySuperscriptYOffset As Short
        Dim yStrikeoutSize As Short
        Dim yStrikeoutPosition As Short
        Dim sFamilySize As Short
        <VBFixedArray(9)> Dim panose() As Byte
        Dim ulUnicodeRange1 As Integer
        Dim ulUnicodeRange2 As Integer
        Dim ulUnicodeRange3 As Integer
        Dim ulUnicodeRange4 As Integer
        <VBFixedArray(3)> Dim achVendID() As Byte
        Dim fsSelection As Short
        Dim usFirstCharIndex As Short
        Dim usLastCharIndex As Short
        Dim sTypoAscender As Short
        Dim sTypoDescender As Short
        Dim sTypoLineGap As Short
        Dim usWinAscent As Short
        Dim usWinDescent As Short
        Public Sub Initialize()
            ReDim panose(9)
            ReDim achVendID(3)
        End Sub
    End Structure

    ''' <summary>
    ''' Version 0 layout plus two code-page Integers, 86 bytes.
    ''' </summary>
    Private Structure WindowsMetricsV1
        Dim Version As Short
        Dim xAvgCharWidth As Short
        Dim usWeightClass As Short
        Dim usWidthClass As Short
        Dim fsType As Short
        Dim ySubscriptXSize As Short
        Dim ySubscriptYSize As Short
        Dim ySubscriptXOffset As Short
        Dim ySubscriptYOffset As Short
        Dim ySuperscriptXSize As Short
        Dim ySuperscriptYSize As Short
        Dim ySuperscriptXOffset As Short
        Dim ySuperscriptYOffset As Short
        Dim yStrikeoutSize As Short
        Dim yStrikeoutPosition As Short
        Dim sFamilySize As Short
        <VBFixedArray(9)> Dim panose() As Byte
        Dim ulUnicodeRange1 As Integer
        Dim ulUnicodeRange2 As Integer
        Dim ulUnicodeRange3 As Integer
        Dim ulUnicodeRange4 As Integer
        <VBFixedArray(3)> Dim achVendID() As Byte
        Dim fsSelection As Short
        Dim usFirstCharIndex As Short
        Dim usLastCharIndex As Short
        Dim sTypoAscender As Short
        Dim sTypoDescender As Short
        Dim sTypoLineGap As Short
        Dim usWinAscent As Short
        Dim usWinDescent As Short
        'V1+
        Dim ulCodePageRange1 As Integer
        Dim ulCodePageRange2 As Integer
        Public Sub Initialize()
            ReDim panose(9)
            ReDim achVendID(3)
        End Sub
    End Structure

    'From http://www.microsoft.com/typography/otspec/os2.htm
    Private Structure WindowsMetricsV3
        ''' <summary>
        ''' Version 1 layout plus five Shorts, 96 bytes.
        ''' </summary>
        Dim Version As Short
        Dim xAvgCharWidth As Short
        Dim usWeightClass As Short
        Dim usWidthClass As Short
        Dim fsType As Short
        Dim ySubscriptXSize As Short
        Dim ySubscriptYSize As Short
        Dim ySubscriptXOffset As Short
        Dim ySubscriptYOffset As Short
        Dim ySuperscriptXSize As Short
        Dim ySuperscriptYSize As Short
        Dim ySuperscriptXOffset As Short
        Dim ySuperscriptYOffset As Short
        Dim yStrikeoutSize As Short
        Dim yStrikeoutPosition As Short
        Dim sFamilySize As Short
        <VBFixedArray(9)> Dim panose() As Byte
        Dim ulUnicodeRange1 As Integer
        Dim ulUnicodeRange2 As Integer
        Dim ulUnicodeRange3 As Integer
        Dim ulUnicodeRange4 As Integer
        <VBFixedArray(3)> Dim achVendID() As Byte
        Dim fsSelection As Short
        Dim usFirstCharIndex As Short
        Dim usLastCharIndex As Short
        Dim sTypoAscender As Short
        Dim sTypoDescender As Short
        Dim sTypoLineGap As Short
        Dim usWinAscent As Short
        Dim usWinDescent As Short
        'V1+
        Dim ulCodePageRange1 As Integer
        Dim ulCodePageRange2 As Integer
        'V3+
        Dim sxHeight As Short
        Dim sCapHeight As Short
        Dim usDefaultChar As Short
        Dim usBreakChar As Short
        Dim usMaxContent As Short
        Public Sub Initialize()
            ReDim panose(9)
            ReDim achVendID(3)
        End Sub
    End Structure

    'From http://www.microsoft.com/typography/otspec/head.htm
    Private Structure FONTHEADER
        'ConstantsTTF.pdf - p17, section 4.3.1
        Dim TableVersionNumber As Integer
        Dim FontRevision As Integer
        Dim CheckSumAdjustment As Integer
        Dim MagicNumber As Integer              ' Should be $5F0F3CF5
        Dim flags As Short
        Dim UnitsPerEm As Short
        ''' <summary>
        ''' Created and Modified take 8 bytes each, and their values mean nothing as Double. The
        ''' whole layout is 54 bytes, used by the bounds check in RefreshFontInfo.
        ''' </summary>
        Dim Created As Double
        Dim Modified As Double
        Dim xMin As Short
        Dim yMin As Short
        Dim xMax As Short
        Dim yMax As Short
        Dim MacStyle As Short
        Dim LowestRecPPEM As Short
        Dim FontDirectionHint As Short
        Dim IndexToLocFormat As Short
        Dim GlyphDataFormat As Short
    End Structure

    'From http://www.microsoft.com/typography/otspec/name.htm
    Private Structure NAMERECORD
        ''' <summary>
        ''' Six Shorts, 12 bytes per record as in the file; RefreshFontInfo's bounds check also
        ''' assumes 12.
        ''' </summary>
        Dim PlatformID As Short
        Dim PlatformSpecificEncodingID As Short
        Dim LanguageID As Short
        Dim NameID As Short
        Dim StringLength As Short
        Dim StringOffset As Short
    End Structure

    'Seems that a 'naming table' can have more than one 'naming record'
    Private Structure NAMINGTABLE
        ''' <summary>
        ''' Three Shorts, 6 bytes; RefreshFontInfo's bounds checks assume this size.
        ''' </summary>
        Dim FormatSelector As Short 'Set to 0
        Dim NumberOfNameRecords As Short
        Dim OffsetToStringStorage As Short
    End Structure

    Private Structure NAMINGTABLE_OLD
        Dim FormatSelector As Integer
        Dim NameRecords As Integer
        Dim offsStrings As Integer
    End Structure

    ''' <summary>
    ''' Values are the name IDs found in name records; IDs 15 to 18 have no entry.
    ''' </summary>
    Private Enum NameID As Short
        gfiCopyrightNotice = 0
        gfiFontFamilyName = 1
        gfiFontSubfamilyName = 2
        gfiUniqueFontIdentifier = 3
        gfiFullFontName = 4
        gfiVersionString = 5
        gfiPostscriptName = 6
        gfiTrademark = 7
        gfiVendor = 8
        gfiAuthor = 9
        gfiDescription = 10
        gfiVendorURL = 11
        gfiAuthorURL = 12
        gfiLicense = 13
        gfiLicenseURL = 14
        gfiSampleText = 19
    End Enum

    Private Structure OFFSETTABLE_OLD
        ''' <summary>
        ''' The 4-byte sfntVersion is split into two Shorts, and VerifyFormat tests only the first.
        ''' </summary>
        Dim sfntVersionA As Short
        Dim sfntVersionB As Short
        Dim numTables As Short
        Dim SearchRange As Short
        Dim EntrySelector As Short
        Dim RangeShift As Short
    End Structure

    Private Enum PanoseBit
        FamilyType
        SerifStyle
        Weight
        Proportion
        Contrast
        StrokeVariation
        ArmStyle
        Letterform
        Midline
        XHeight
    End Enum

    Private Structure TABLEDIRECTORY
        ''' <summary>
        ''' A 4-character tag plus three Integers make 16 bytes per directory entry.
        ''' </summary>
        <VBFixedString(4)> Dim Tag As String
        Dim Checksum As Integer
        Dim Offset As Integer
        Dim Length As Integer
    End Structure

    Private Structure TTC_HEADER
        ''' <summary>
        ''' The tag plus two Integers make 12 bytes.
        ''' </summary>
        <VBFixedString(4)> Dim TTCTag As String
        Dim Version As Integer
        Dim numFonts As Integer
    End Structure

    Private Structure TableDirectoryEntry
        <VBFixedString(4)> Dim Tag As String
        Dim Checksum As Integer
        Dim Offset As Integer
        Dim Length As Integer
    End Structure

    Private Structure TableEntry
        Dim sName As String
        Dim sDescription As String
    End Structure

    Private Structure xxNAMERECORD_OLD
        Dim PlatformID As Integer
        Dim PlatformSpecific As Integer
        Dim LanguageID As Integer
        Dim NameID As Integer
        Dim StringLength As Integer
        Dim StringOffset As Integer
    End Structure

#End Region

#Region "[Constants]"

    Private Const PlatformMacintosh = 1
    Private Const PlatformWindows = 3

#End Region

#Region "[Constructor]"

    Public Sub New()
        m_Broadcast = False
        ' Read once here; GetFontInfo uses it to choose among Windows name records.
        m_LocaleID = GetSystemDefaultLCID()
        m_FileFormat = FontFileFormat.fmtNone
        m_ValidFontFile = False
    End Sub

    Private Structure OFFSETTABLE
        ''' <summary>
        ''' 12 bytes at the start of the file; the table directory is read right after it.
        ''' </summary>
        Dim Version As Integer
        Dim NumberOfTables As Short
        Dim SearchRange As Short
        Dim EntrySelector As Short
        Dim RangeShift As Short
    End Structure

#End Region

#Region "[Properties]"

#Region "[Read-write properties]"

    Public Property TrueTypeFile() As String
        Get
            Return m_FileNameTTF
        End Get
        Set(ByVal Value As String)
            ' Cleared first so a rejected path leaves TrueTypeFile empty and ValidTrueTypeFile
            ' False. For an empty or missing path VerifyFormat is not called, and FileFormat keeps
            ' its earlier value. A Nothing value throws at Trim, outside the Try.
            m_FileNameTTF = ""
            m_ValidFontFile = False
            If Value.Trim.Length = 0 Then Exit Property
            Try
                If Not (File.Exists(Value)) Then
                    Exit Property
                End If
            Catch ex As Exception
                Exit Property
            End Try
            m_FileNameTTF = Value
            ' Only the format is checked here; names, metrics and embedding need a call to
            ' RefreshFontInfo.
            VerifyFormat()
        End Set
    End Property

    Public Property Broadcast() As Boolean
        Get
            Return m_Broadcast
        End Get
        Set(ByVal Value As Boolean)
            m_Broadcast = Value
        End Set
    End Property

#End Region

#Region "[Read-only properties]"

    ''' <summary>Get the Panose font family</summary>
    Public ReadOnly Property PanoseFamily() As PanoseFamilyType
        Get
            Return m_PanoseFamily
        End Get
    End Property

    ''' <summary>Get the embedding details</summary>
    Public ReadOnly Property Embedding() As EmbeddingType
        Get
            Return m_Embedding
        End Get
    End Property

    ''' <summary>Get the font outline type</summary>
    Public ReadOnly Property OutlineType() As FontOutlineType
        Get
            Return m_OutlineType
        End Get
    End Property

    ''' <summary>Return the type of font file</summary>
    Public ReadOnly Property FileFormat() As FontFileFormat
        Get
            Return m_FileFormat
        End Get
    End Property

    Public ReadOnly Property IsBold() As Boolean
        Get
            Return GetFsSelectionBit(WindowsMetricsSelectionBit.bitBold)
        End Get
    End Property

    Public ReadOnly Property IsItalic() As Boolean
        Get
            Return GetFsSelectionBit(WindowsMetricsSelectionBit.bitItalic)
        End Get
    End Property

    Public ReadOnly Property IsStrikeout() As Boolean
        Get
            Return GetFsSelectionBit(WindowsMetricsSelectionBit.bitStrikeout)
        End Get
    End Property

    Public ReadOnly Property IsUnderlined() As Boolean
        Get
            Return GetFsSelectionBit(WindowsMetricsSelectionBit.bitUnderscore)
        End Get
    End Property

    Public ReadOnly Property IsRegular() As Boolean
        Get
            Return GetFsSelectionBit(WindowsMetricsSelectionBit.bitRegular)
        End Get
    End Property

    Public ReadOnly Property Copyright() As String
        Get
            Return GetFontInfo(NameID.gfiCopyrightNotice)
        End Get
    End Property

    Public ReadOnly Property Vendor() As String
        Get
            Return GetFontInfo(NameID.gfiVendor)
        End Get
    End Property

    Public ReadOnly Property Author() As String
        Get
            Return GetFontInfo(NameID.gfiAuthor)
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return GetFontInfo(NameID.gfiDescription)
        End Get
    End Property

    Public ReadOnly Property VendorURL() As String
        Get
            Return GetFontInfo(NameID.gfiVendorURL)
        End Get
    End Property

    Public ReadOnly Property AuthorURL() As String
        Get
            Return GetFontInfo(NameID.gfiAuthorURL)
        End Get
    End Property

    Public ReadOnly Property License() As String
        Get
            Return GetFontInfo(NameID.gfiLicense)
        End Get
    End Property

    Public ReadOnly Property LicenseURL() As String
        Get
            Return GetFontInfo(NameID.gfiLicenseURL)
        End Get
    End Property

    ''' <summary>Get face name - which is made unique if there are more than one instance of a face name - so that it works with Word</summary>
    Public ReadOnly Property FaceName() As String
        Get
            Return m_FaceName
        End Get
    End Property

    Public ReadOnly Property FontFamily() As String
        Get
            Return GetFontInfo(NameID.gfiFontFamilyName)
        End Get
    End Property

    Public ReadOnly Property FullFamilyName() As String
        Get
            Return GetFontInfo(NameID.gfiFullFontName)
        End Get
    End Property

    Public ReadOnly Property Installed() As Boolean
        Get
            Return m_WasInstalled
        End Get
    End Property

    Public ReadOnly Property FontSubFamily() As String
        Get
            Return GetFontInfo(NameID.gfiFontSubfamilyName)
        End Get
    End Property

    Public ReadOnly Property PostscriptName() As String
        Get
            Return GetFontInfo(NameID.gfiPostscriptName)
        End Get
    End Property

    Public ReadOnly Property Trademark() As String
        Get
            Return GetFontInfo(NameID.gfiTrademark)
        End Get
    End Property

    Public ReadOnly Property UniqueIdentifier() As String
        Get
            Return GetFontInfo(NameID.gfiUniqueFontIdentifier)
        End Get
    End Property

    Public ReadOnly Property ValidTrueTypeFile() As Boolean
        Get
            Return m_ValidFontFile
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            Return GetFontInfo(NameID.gfiVersionString)
        End Get
    End Property

    Public ReadOnly Property SampleText() As String
        Get
            Return GetFontInfo(NameID.gfiSampleText)
        End Get
    End Property

    ''' <summary>Get the file size (in bytes)</summary>
    Public ReadOnly Property FileSizeBytes() As Long
        Get
            Return m_FileSizeBytes
        End Get
    End Property

    ''' <summary>Get the file size (in K) - this is based on 1024 bytes = 1K</summary>
    Public ReadOnly Property FileSizeString() As String
        Get
            Dim s As String = "0k"
            If m_FileSizeBytes > 0 Then
                ' CInt rounds to nearest with halves to even: 1536 bytes (1.5) gives "2k", 2560
                ' (2.5) gives "2k", and 512 bytes or fewer give "0k".
                s = CInt(m_FileSizeBytes / 1024).ToString & "k"
            End If
            Return s
        End Get
    End Property

#End Region

#End Region

#Region "[Methods / functions]"

    ''' <summary>Add font to Windows (font database)</summary>
    Private Function AddFont(ByVal FileNameTTF As String) As Boolean
        ' AddFontResource returns the number of fonts added and 0 on failure, in which case
        ' AddFont stays False.
        Dim lngRet As Long
        'Installs only for purposes of this application
        lngRet = AddFontResource(FileNameTTF)

        If lngRet = 0 Then
            'Error
        Else
            'Ok
            AddFont = True
            If m_Broadcast Then
                'Broadcast to all running applications so that they refresh their lists
                'and so also the program manager!
                SendMessage(New IntPtr(HWND_BROADCAST), CInt(WM_FONTCHANGE), IntPtr.Zero, IntPtr.Zero)
            End If
        End If

    End Function

    ''' <summary>
    ''' A Windows-platform record wins over any other. Among Windows records, one whose LanguageID
    ''' matches the system LCID ends the search; otherwise the last one seen is kept. A record of
    ''' another platform is used only while nothing has been found. Returns "" when no record
    ''' matches.
    ''' </summary>
    Private Function GetFontInfo(Optional ByVal Info As NameID = NameID.gfiFullFontName) As String
        Dim i As Integer
        GetFontInfo = ""
        'Array may be empty
        On Error Resume Next
        For i = 0 To UBound(m_NameRecs)
            If m_NameRecs(i).NameID = CInt(Info) Then
                If m_NameRecs(i).PlatformID = PlatformWindows Then
                    'Windows (most appropriate) - looks there might be other language specific versions!
                    GetFontInfo = m_Strings(i)
                    'We need the one that matches the user's locale ID if there are more
                    If m_NameRecs(i).LanguageID = m_LocaleID Then
                        Exit For
                    Else
                        'There are other versions with different language ID's
                    End If

                ElseIf Len(GetFontInfo) = 0 Then
                    'Just keep whatever other means were used to get the string
                    GetFontInfo = m_Strings(i)
                End If
            End If
        Next i

        ' m_Strings holds Nothing for records whose string was skipped.
        If GetFontInfo Is Nothing Then
            GetFontInfo = ""
        End If

        If GetFontInfo.Length > 0 Then
            ' Drops one trailing '?'. A '?' that really ends the text is removed as well.
            If Right$(GetFontInfo, 1) = "?" Then
                GetFontInfo = Left$(GetFontInfo, GetFontInfo.Length - 1)
            End If
        End If
    End Function

    ''' <summary>This is required by Word, which does not accept more than one instance of identical face name</summary>
    Private Function GetFaceName() As Boolean
        ' Tries the family name, then family plus subfamily, then the full name, and keeps the
        ' first that Font resolves to the same name. Font falls back to another family for a name
        ' it cannot find, so its Name then differs. Returns False and leaves m_FaceName unchanged
        ' when none match.
        Dim Layers() As String
        ReDim Layers(2)
        Dim i As Long
        Layers(0) = GetFontInfo(NameID.gfiFontFamilyName)
        Layers(1) = GetFontInfo(NameID.gfiFontFamilyName) & " " & GetFontInfo(NameID.gfiFontSubfamilyName)
        Layers(2) = GetFontInfo(NameID.gfiFullFontName)
        On Error Resume Next
        For i = 0 To 2
            Dim fnt As New Font(Layers(i), 12)
            If fnt.Name = Layers(i) Then
                m_FaceName = Layers(i)
                GetFaceName = True
                Exit Function
            End If
        Next

    End Function

    ''' <summary>
    ''' Reads the head check, the name strings and the OS/2 metrics. It needs m_ValidFontFile set by
    ''' VerifyFormat; otherwise it returns False without opening the file.
    ''' </summary>
    Public Function RefreshFontInfo() As Boolean

        Dim CN As Integer
        Dim REC As Integer
        Dim STRG As Integer
        Dim NAME_OFFSET As Integer
        Dim TABLE_OFFSET As Integer
        Dim zb() As Byte
        Dim sName As String
        Dim Table() As TABLEDIRECTORY
        Dim Offset As OFFSETTABLE
        Dim FileLength As Long

        If Not m_ValidFontFile Then Exit Function

        CN = FreeFile()
        FileOpen(CN, m_FileNameTTF, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
        FileLength = LOF(CN)

        'Offset table occurs at start of file; in a collection, where the 12-byte header and
        'the first font's offset (at byte 13) put it
        If m_FileFormat = FontFileFormat.fmtTrueTypeCollection Then
            Dim FirstFont As Integer
            FileGet(CN, FirstFont, 13)
            FileGet(CN, Offset, CInt(ToLittleEndianL(FirstFont)) + 1)
        Else
            FileGet(CN, Offset)
        End If
        ' The file is big-endian and the fields are filled little-endian, so each field used is
        ' swapped first. NumberOfTables is a Short, so a count above 32767 turns negative and is
        ' rejected below. Example: 10 tables need 12 + 160 = 172 bytes.
        Offset.NumberOfTables = ToLittleEndianI(Offset.NumberOfTables)

        'The table directory must lie within the file
        If Offset.NumberOfTables < 0 OrElse 12L + 16L * Offset.NumberOfTables > FileLength Then
            FileClose(CN)
            Exit Function
        End If

        'Now get the tables
        ReDim Table(Offset.NumberOfTables - 1)
        ' FileGet without a position goes on where the last read ended, so the directory is read
        ' straight after the 12-byte offset table, 16 bytes per entry.
        FileGet(CN, Table)


        'Get the change information
        For REC = 0 To Offset.NumberOfTables - 1
            With Table(REC)
                ' The loop stops at the head entry, so Length is converted only for entries up to
                ' it; the OS/2 case below compares Length with 78, 86, 96 and 100 as converted here.
                .Length = CInt(ToLittleEndianL(.Length))
                If Table(REC).Tag.ToLower() = "head" Then
                    'File offset of the table: update endianness
                    TABLE_OFFSET = CInt(ToLittleEndianL(.Offset))
                    'Font header table is what we want
                    Dim FH As FONTHEADER
                    ' Len(FH) is 54, the size of the head layout, so the read stays inside the
                    ' file.
                    If TABLE_OFFSET < 0 OrElse TABLE_OFFSET + CLng(Len(FH)) > FileLength Then
                        m_ValidFontFile = False
                        Exit For
                    End If
                    ' FileGet positions are 1-based, hence the + 1 on the zero-based table offset.
                    ' 1594834165 below is &H5F0F3CF5, the magic number noted on FONTHEADER. If no
                    ' head entry is found, the flag keeps the value VerifyFormat set.
                    FileGet(CN, FH, TABLE_OFFSET + 1)
                    'Is this what it is?:
                    m_ValidFontFile = (1594834165 = ToLittleEndianL(FH.MagicNumber))
                    Exit For
                End If
            End With
        Next REC

        If m_ValidFontFile Then
            Dim NT As NAMINGTABLE
            For REC = 0 To Offset.NumberOfTables - 1
                Select Case Table(REC).Tag.ToUpper()
                    Case "NAME"
                        'Font naming table is what we want
                        'Where is the NAMINGTABLE (defined by Apple)?
                        TABLE_OFFSET = CInt(ToLittleEndianL(Table(REC).Offset))
                        ' Exit Select skips only this table; the loop goes on with the other
                        ' entries. 6 bytes is the NAMINGTABLE header.
                        If TABLE_OFFSET < 0 OrElse TABLE_OFFSET + 6L > FileLength Then Exit Select

                        'This section does the business
                        FileGet(CN, NT, TABLE_OFFSET + 1)

                        'Change required in little endian!
                        NT.NumberOfNameRecords = CInt(ToLittleEndianI(NT.NumberOfNameRecords))

                        ' Each name record is 12 bytes and follows the header. Example: 20 records
                        ' in a table at offset 1000 need the file to reach byte 1246.
                        NT.OffsetToStringStorage = CInt(ToLittleEndianI(NT.OffsetToStringStorage))

                        'The name records must lie within the file
                        If NT.NumberOfNameRecords < 0 OrElse TABLE_OFFSET + 6L + 12L * NT.NumberOfNameRecords > FileLength Then Exit Select

                        ' A count of zero gives an empty array with upper bound -1, so both loops
                        ' below are skipped.
                        ReDim m_NameRecs(NT.NumberOfNameRecords - 1)

                        For STRG = 0 To UBound(m_NameRecs)
                            ' Read without a position, so records follow the header directly and
                            ' each read moves on 12 bytes.
                            FileGet(CN, m_NameRecs(STRG))

                            m_NameRecs(STRG).PlatformID = CShort(ToLittleEndianI(m_NameRecs(STRG).PlatformID))

                            m_NameRecs(STRG).PlatformSpecificEncodingID = CShort(ToLittleEndianI(m_NameRecs(STRG).PlatformSpecificEncodingID))

                            m_NameRecs(STRG).LanguageID = CShort(ToLittleEndianI(m_NameRecs(STRG).LanguageID))

                            m_NameRecs(STRG).NameID = CShort(ToLittleEndianI(m_NameRecs(STRG).NameID))

                            m_NameRecs(STRG).StringLength = CShort(ToLittleEndianI(m_NameRecs(STRG).StringLength))

                            m_NameRecs(STRG).StringOffset = CShort(ToLittleEndianI(m_NameRecs(STRG).StringOffset))

                        Next STRG

                        'Now the string data. Assume this follows immediately
                        'after end of Name Records and will always be at
                        'increasing offsets, FIFO:
                        ReDim m_Strings(UBound(m_NameRecs))
                        For STRG = 0 To UBound(m_NameRecs)
                            If m_NameRecs(STRG).StringLength <> 0 Then
                                'Offset is calculated from beginning of table:
                                NAME_OFFSET = TABLE_OFFSET + NT.OffsetToStringStorage + m_NameRecs(STRG).StringOffset

                                ' Example: a table at 1000, storage offset 246 and string offset
                                ' 20 put the string at byte 1266, read at position 1267. A string
                                ' failing this check leaves its m_Strings slot as Nothing.
                                If m_NameRecs(STRG).StringLength > 0 AndAlso NAME_OFFSET >= 0 AndAlso _
                                        NAME_OFFSET + CLng(m_NameRecs(STRG).StringLength) <= FileLength Then
                                    ' ReDim takes an upper bound, so zb holds StringLength
                                    ' bytes.
                                    ReDim zb(m_NameRecs(STRG).StringLength - 1)
                                    FileGet(CN, zb, NAME_OFFSET + 1)
                                    ' Windows-platform strings are UTF-16 big-endian, as are
                                    ' others whose first byte is zero; the rest are decoded with
                                    ' the ANSI code page.
                                    If zb(0) = 0 OrElse m_NameRecs(STRG).PlatformID = PlatformWindows Then
                                        'Win 3.1+ Unicode? "T.h.e. .Q.u.i.c.k. .B.r.o.w.n..."
                                        sName = System.Text.Encoding.BigEndianUnicode.GetString(zb)
                                    Else
                                        'Ansi? "T.h.e. Q.u.i.c.k. B.r.o.w.n. ..." )
                                        sName = System.Text.Encoding.Default.GetString(zb)
                                    End If
                                    m_Strings(STRG) = sName
                                End If
                            End If
                        Next STRG
                    Case "OS/2"
                        'OS/2 table
                        TABLE_OFFSET = CInt(ToLittleEndianL(Table(REC).Offset))
                        ' Read errors in this table are only written to the console;
                        ' RefreshFontInfo still returns True.
                        Try
                            ' Length picks the layout: 78, 86 and 96 bytes are versions 0, 1 and
                            ' 3; version 5's 100 bytes begin with the version 3 layout. Any other
                            ' length reads nothing, and the style and embedding results then come
                            ' from the metrics already held.
                            Select Case Table(REC).Length
                                Case 78
                                    'V0: there are 78 bytes in this table
                                    m_Metrics0.Initialize()
                                    ' Initialize gives panose its 10 bytes and achVendID its 4,
                                    ' the lengths this layout reads.
                                    FileGet(CN, m_Metrics0, TABLE_OFFSET + 1)
                                    ' Only fsSelection and fsType are converted from file byte
                                    ' order; every other field stays as read. panose is a byte
                                    ' array and needs no conversion.
                                    m_Metrics0.fsSelection = CShort(ToLittleEndianI(m_Metrics0.fsSelection))
                                    m_Metrics0.fsType = CShort(ToLittleEndianI(m_Metrics0.fsType))
                                    mMetricsVersion = ttfMetricsVersion.Version0
                                    m_PanoseFamily.NumericValue = CType(m_Metrics0.panose(0), PanoseFamilyType.enPanoseFamily)
                                Case 86
                                    'V1: there are 86 bytes in this table
                                    m_Metrics1.Initialize()
                                    FileGet(CN, m_Metrics1, TABLE_OFFSET + 1)
                                    m_Metrics1.fsSelection = CShort(ToLittleEndianI(m_Metrics1.fsSelection))
                                    m_Metrics1.fsType = CShort(ToLittleEndianI(m_Metrics1.fsType))
                                    mMetricsVersion = ttfMetricsVersion.Version1
                                    m_PanoseFamily.NumericValue = CType(m_Metrics1.panose(0), PanoseFamilyType.enPanoseFamily)
                                Case 96, 100
                                    'V3: there are 96 bytes in this table
                                    m_Metrics3.Initialize()


                                    FileGet(CN, m_Metrics3, TABLE_OFFSET + 1)
                                    m_Metrics3.fsSelection = CShort(ToLittleEndianI(m_Metrics3.fsSelection))
                                    m_Metrics3.fsType = CShort(ToLittleEndianI(m_Metrics3.fsType))
                                    mMetricsVersion = ttfMetricsVersion.Version3
                                    m_PanoseFamily.NumericValue = CType(m_Metrics3.panose(0), PanoseFamilyType.enPanoseFamily)
                            End Select
                            ' Runs even when no case matched. For a fresh instance with no metrics
                            ' read, mMetricsVersion is Version0 and fsType is 0, which gives
                            ' Installable.
                            m_Embedding.NumericValue = GetEmbeddingValue()
                        Catch ex As Exception
                            Console.WriteLine("not OK")
                        End Try
                End Select
            Next REC
            RefreshFontInfo = True
        End If
        FileClose(CN)

    End Function

    Private Function RemoveFont() As Boolean
        ' Len gives 0 for an empty or Nothing face name, so nothing is removed until a face name
        ' is set. A font flagged as already installed is left in place.
        If Len(m_FaceName) Then
            If Not m_WasInstalled Then
                'Get rid of it (with respect)
                RemoveFontResource(m_FileNameTTF)
                If m_Broadcast Then
                    SendMessage(New IntPtr(HWND_BROADCAST), CInt(WM_FONTCHANGE), IntPtr.Zero, IntPtr.Zero)
                End If
                m_FaceName = ""
                m_ValidFontFile = False
            End If
        End If
    End Function

    ''' <summary>Change a Win32 integer (stored in little endian byte order) to big endian byte order</summary>
    ''' <param name="value">Win32 integer</param>
    ''' <returns>Integer value in big endian byte order</returns>
    Private Function ToLittleEndianI(ByRef value As Integer) As Integer
        Return ByteSwap(value)
    End Function

    ''' <summary>Change a Win32 long (stored in little endian byte order) to big endian byte order</summary>
    ''' <param name="value">Win32 long</param>
    ''' <returns>Long value in big endian byte order</returns>
    Private Function ToLittleEndianL(ByRef value As Long) As Long
        ' Reverses all four bytes: each 16-bit half is byte-swapped and the halves change places.
        ' Example: the head magic stored as 5F 0F 3C F5 reads as &HF53C0F5F. The low word &H0F5F
        ' becomes the high word &H5F0F, and the high word &HF53C becomes the low word &H3CF5,
        ' giving &H5F0F3CF5.
        Return MakeLong(ByteSwap(WordLo(value)), ByteSwap(WordHi(value)))
    End Function

    ''' <summary>Given a 16-bit word and bitpos, return the appropriate result. For example: BitValue(0x0002, 5) = 0x20</summary>
    ''' <param name="wordin">16-bit word</param>
    ''' <param name="bit">0-15 bit position</param>
    ''' <returns>Integer value or 0 if invalid parameters</returns>
    Private Function BitValue(ByVal wordin As Integer, ByVal bit As Integer) As Integer
        If bit >= 0 And bit <= 15 Then
            Return wordin And CLng(2 ^ bit)
        End If
    End Function

    ''' <summary>
    ''' True when bit 0 to 15 of WordIn is set; other positions give False. A negative Short still
    ''' tests its low 16 bits correctly. Example: fsSelection &amp;H21 has bit 0 (italic) and bit 5
    ''' (bold) set.
    ''' </summary>
    Private Function BitValueI(ByVal WordIn As Integer, ByVal bit As Integer) As Boolean
        If bit >= 0 And bit <= 15 Then
            Return ((CLng(WordIn) And 2 ^ bit) > 0)
        Else
            Return False
        End If
    End Function

    ''' <summary>Given 16-bit value, swap low and high 8-bits, for example: ByteSwap(0x0102) = 0x0201</summary>
    ''' <param name="WordIn">16-bit word to be swapped</param>
    ''' <returns>16-bit word with swapped high and low bytes</returns>
    Private Function ByteSwap(ByVal WordIn As Integer) As Integer
        ' Works on a Short widened to Integer, so a negative input is first lifted into 0 to
        ' 65535; the result is again a signed 16-bit value. Example: 256 gives 1, and -2 (&HFFFE)
        ' gives -257 (&HFEFF).
        Dim tmpWord As Integer
        Dim tmpLong As Long
        Dim WordOut As Integer

        If WordIn < 0 Then
            tmpWord = (WordIn + 65536) \ 256
        Else
            tmpWord = WordIn \ 256
        End If
        WordOut = WordIn And &HFF
        tmpLong = CLng(WordOut) * 256
        If tmpLong > &H7FFF Then
            WordOut = CInt(tmpLong - 65536)
        Else
            WordOut = CInt(tmpLong)
        End If

        'Bitwise or in high order bits with low order bits
        ByteSwap = WordOut Or tmpWord

    End Function

    Private Function MakeLong(ByVal WordHi As Integer, ByVal WordLo As Integer) As Long
        'Bitwise or in high order bits and low order bits
        MakeLong = (CLng(WordHi) * &H10000) Or (CLng(WordLo) And &HFFFF)
    End Function

    Private Function WordHi(ByVal LongIn As Long) As Integer
        WordHi = CInt((LongIn And &HFFFF0000) \ &H10000)
    End Function

    Private Function WordLo(ByVal LongIn As Long) As Integer
        Dim tmpLong As Long

        tmpLong = LongIn And &HFFFF&

        'Now convert
        If tmpLong > &H7FFF& Then
            WordLo = CInt(tmpLong - &H10000)
        Else
            WordLo = CInt(tmpLong)
        End If
    End Function

    ''' <summary>Determine if the file specified exists</summary>
    ''' <param name="SpecIn">Filename (full path)</param>
    ''' <returns>True if file exists</returns>
    Private Function IsFile(ByVal SpecIn As String) As Boolean
        Dim tmp As Long

        IsFile = False

        Try
            tmp = GetAttr(SpecIn)

            'Make sure we aren't a directory (workaround for lack of
            'vbNormal in VBA)
            If (tmp And FileAttribute.Directory) = FileAttribute.Directory Then
                IsFile = False
                Exit Function
            End If

            IsFile = True
        Catch ex As Exception
            'No such file
            IsFile = False
        End Try

    End Function

    ''' <summary>Determine bit setting for Metrics fsSelection in font metrics</summary>
    ''' <param name="pBit">Metrics bit to be tested (0-6)</param>
    ''' <returns>True if bitstring was set</returns>
    Private Function GetFsSelectionBit(ByVal pBit As WindowsMetricsSelectionBit) As Boolean
        ' Reads the metrics version last loaded. With no OS/2 data loaded the fields are zero and
        ' every style reads False.
        Select Case mMetricsVersion
            Case ttfMetricsVersion.Version0
                Return BitValueI(m_Metrics0.fsSelection, CInt(pBit))
            Case ttfMetricsVersion.Version1
                Return BitValueI(m_Metrics1.fsSelection, CInt(pBit))
            Case ttfMetricsVersion.Version3
                Return BitValueI(m_Metrics3.fsSelection, CInt(pBit))
        End Select
    End Function

    ''' <summary>Get the embedding value from the fsType bits in font metrics</summary>
    ''' <returns>Embedding value</returns>
    Private Function GetEmbeddingValue() As EmbeddingType.enEmbedding
        Dim BitInstallable As Boolean
        'x 0000 Fonts with no fsType bit set may be embedded and permanently installed ONLY if other aspects of the font license allow this level.
        Dim BitRestricted As Boolean = False
        'x 0010 Bit 1 Fonts that have only this bit set must not be modified, embedded or exchanged in any manner without first obtaining permission.
        Dim BitPrintPreview As Boolean

        ' BitInstallable holds bit 3 (bitEditable), not bit 0.
        BitInstallable = GetEmbeddingBit(WindowsMetricsEmbeddingBit.bitEditable)
        BitPrintPreview = GetEmbeddingBit(WindowsMetricsEmbeddingBit.bitPrintPreview)
        BitRestricted = GetEmbeddingBit(WindowsMetricsEmbeddingBit.bitRestricted)


        ' Cases are tested in order: all three clear, then bit 3, bit 2, bit 1, so the first set
        ' bit in that order decides. Every combination matches a case; bit 0 and bits above 3 are
        ' not looked at. Example: fsType &H0A (bits 1 and 3) gives Editable, and &H04 gives
        ' PrintPreview.
        Select Case True
            Case (Not BitInstallable) And (Not BitPrintPreview) And (Not BitRestricted)
                '	Preview & Print and Editable flags are disabled.
                '	Installable only
                '	0
                'x 0000 
                'Font may be embedded, and is permanently installed though application. Licensing considerations are outside the scope of this specification.
                Return EmbeddingType.enEmbedding.Installable
            Case BitInstallable
                '	Preview & Print and Editable flags are disabled.
                '	Editable
                '	8
                'x 1000 
                'Font may be embedded but must only be installed temporarily on other systems. In addition, editing is permitted, including ability to format new text using embedded fonts, and changes may be saved.
                Return EmbeddingType.enEmbedding.Editable
            Case BitPrintPreview
                '	Print and Preview flag enabled.
                '	Print and Preview
                '	4
                'x 0100 Fonts that have only this bit set may be embedded and temporarily loaded on other systems. Documents so constructed may be opened in read-only mode; no text data may be changed.
                Return EmbeddingType.enEmbedding.PrintPreview
            Case BitRestricted
                '	This bit when set to a value of 1, specifies that the font is not Licensed to be embedded in any manner, this includes read-only or installable embedding. This bit must be set to 0 in order to embed the font in any manner. The bit 1 setting is global and therefore overrules all other bits.
                '	Restricted License 
                '	2 
                'x 0010 
                'Fonts that have only this bit set must not be modified, embedded or exchanged in any manner without first obtaining permission of the legal owner. 
                Return EmbeddingType.enEmbedding.Restricted
        End Select

    End Function

    ''' <summary>Get embedding bit setting for Metrics fsType in font metrics</summary>
    ''' <param name="pBit">Metrics bit to be tested (0-3)</param>
    ''' <returns>True if bitstring was set</returns>
    Private Function GetEmbeddingBit(ByVal pBit As WindowsMetricsEmbeddingBit) As Boolean
        Select Case mMetricsVersion
            Case ttfMetricsVersion.Version0
                Return BitValueI(m_Metrics0.fsType, CInt(pBit))
            Case ttfMetricsVersion.Version1
                Return BitValueI(m_Metrics1.fsType, CInt(pBit))
            Case ttfMetricsVersion.Version3
                Return BitValueI(m_Metrics3.fsType, CInt(pBit))
        End Select
    End Function

    ''' <summary>
    ''' Swaps the two low bytes and returns a non-negative value, unlike ByteSwap. Example: a raw
    ''' numTables of &amp;H0A00 gives 10.
    ''' </summary>
    Private Function SwapInteger(ByVal i As Long) As Long
        'Return its swapped equivalent
        SwapInteger = ((i \ 256) And &HFF) Or ((i And &HFF) * 256)
    End Function

    Public Function VerifyFormat() As Boolean
        Dim tmpEntry As TableDirectoryEntry
        Dim tmpHeader As New TTC_HEADER
        Dim FileNum As Integer
        Dim TableList As String
        Dim tableCount As Integer
        Dim i As Integer
        Dim sFormat As String
        Dim hasCMAP As Boolean
        Dim hasHEAD As Boolean
        Dim hasHHEA As Boolean
        Dim hasHMTX As Boolean
        Dim hasMAXP As Boolean
        Dim hasNAME As Boolean
        Dim hasPOST As Boolean
        Dim hasOS2 As Boolean
        Dim hasDSIG As Boolean
        Dim hasCFF As Boolean

        TableList = ""

        If Not (File.Exists(m_FileNameTTF)) Then
            VerifyFormat = False
            m_ValidFontFile = False
            m_FileFormat = FontFileFormat.fmtNone
            Exit Function
        End If

        ' The offset table alone takes 12 bytes.
        If FileLen(m_FileNameTTF) < 12 Then
            'Not enough data in file
            VerifyFormat = False
            m_ValidFontFile = False
            m_FileFormat = FontFileFormat.fmtNone
            Exit Function
        End If

        'So, we might have a ttf file...
        'If the file is a true type collection, then read through 'chunk by chunk'
        'to see if there is a 'head' table we can read:
        If m_FileNameTTF.Length > 0 Then

            'Check file size (in bytes)
            Dim fi As New IO.FileInfo(m_FileNameTTF)
            ' Set before the format checks, so FileSizeBytes holds the size even for a file that
            ' fails them.
            m_FileSizeBytes = fi.Length

            ' A collection is recognised only by the "ttc" extension plus a "ttcf" tag at the
            ' start. It returns before the table checks, so OutlineType keeps its earlier value. A
            ' .ttc without the tag is tested as a single font.
            If LCase(Right(m_FileNameTTF, 3)) = "ttc" Then
                'OK: TTC Header is 12 bytes (3 * 32bit variables)
                FileNum = FreeFile()
                FileOpen(FileNum, m_FileNameTTF, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
                FileGet(FileNum, tmpHeader)
                FileClose(FileNum)
                If tmpHeader.TTCTag = "ttcf" Then
                    VerifyFormat = True
                    m_ValidFontFile = True
                    m_FileFormat = FontFileFormat.fmtTrueTypeCollection
                    Exit Function
                End If

            End If
        End If

        'Otherwise keep going.
        'A valid truetype file (or at least expected ttf format)
        FileNum = FreeFile()
        FileOpen(FileNum, m_FileNameTTF, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)

        'Get an offset table
        FileGet(FileNum, OT)
        'Read number of tables
        'OFFSET TABLE:
        '###############################################################
        'Offset    | Type          | Description
        '###############################################################
        '4bytes   frozen at $00010000
        '2bytes    | USHORT          | Number of tables

        'Check the sfntVersion
        Select Case CInt(SwapInteger(OT.sfntVersionA))
            ' sfntVersionA holds the first two bytes of the file. Bytes 00 01 give 1; 20308 is
            ' &H4F54, the ASCII "OT" that starts a CFF OpenType file.
            Case 1, 20308   'TrueType or OpenType (CFF)
            Case Else
                'Not really a font file at all
                VerifyFormat = False
                m_ValidFontFile = False
                m_FileFormat = FontFileFormat.fmtNone
                FileClose(FileNum)
                Exit Function
        End Select

        ' Zero reads the same in either byte order, so the raw value can be tested.
        If OT.numTables = 0 Then
            VerifyFormat = False
            m_ValidFontFile = False
            m_FileFormat = FontFileFormat.fmtNone
            FileClose(FileNum)
            Exit Function
        End If

        tableCount = CInt(SwapInteger(OT.numTables))
        ' Example: 16 tables need a file of at least 12 + 256 = 268 bytes.
        If 12L + 16L * tableCount > LOF(FileNum) Then
            'Table directory extends beyond the end of the file
            VerifyFormat = False
            m_ValidFontFile = False
            m_FileFormat = FontFileFormat.fmtNone
            FileClose(FileNum)
            Exit Function
        End If
        ' Entries are read in sequence after the 12-byte offset table.
        For i = 0 To tableCount - 1
            FileGet(FileNum, tmpEntry)
            'Retrieve tag
            sFormat = tmpEntry.Tag.ToUpper
            ' Tags are upper-cased, so the tests below ignore case. They are substring tests on
            ' the joined list, so any tag containing the letters also counts.
            TableList = TableList & sFormat & ", "
        Next i

        'Are these required for all TrueType types?
        hasCMAP = InStr(TableList, "CMAP") <> 0
        hasHEAD = InStr(TableList, "HEAD") <> 0
        hasHHEA = InStr(TableList, "HHEA") <> 0
        hasHMTX = InStr(TableList, "HMTX") <> 0
        hasMAXP = InStr(TableList, "MAXP") <> 0
        hasNAME = InStr(TableList, "NAME") <> 0
        hasPOST = InStr(TableList, "POST") <> 0

        'OS/2 is a Microsoft table (which for now) we are reading for metrics
        hasOS2 = InStr(TableList, "OS/2") <> 0

        'DSIG is a Microsoft digital signature
        hasDSIG = InStr(TableList, "DSIG") <> 0

        'CFF is 'the rendering technology' that 'modern' (mmmm)
        '"OpenType" fonts use. It looks more like Postscript,
        'i.e. there is a CFF table and hence no "glyf" table presumably.
        hasCFF = InStr(TableList, "CFF") <> 0

        FileClose(FileNum)

        ' Missing any of these seven tables rejects the file; OS/2, DSIG and CFF are optional.
        If Not hasCMAP Or Not hasHEAD Or Not hasHHEA Or _
                Not hasHMTX Or Not hasMAXP Or Not hasNAME Or _
                Not hasPOST Then
            VerifyFormat = False
            m_ValidFontFile = False
            m_FileFormat = FontFileFormat.fmtNone
            Exit Function
        End If

        'Open type test - does it need to be installed in the Font folder?
        If hasDSIG Then
            ' On Windows NT any font with a DSIG table is reported as OpenType, whatever its
            ' extension. Elsewhere the extension decides, and one other than ttf or otf leaves
            ' m_FileFormat as it was.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                m_FileFormat = FontFileFormat.fmtOpenType
            Else
                Dim sTmp As String = Microsoft.VisualBasic.Right(m_FileNameTTF, 3).ToLower
                Select Case sTmp
                    Case "ttf"
                        m_FileFormat = FontFileFormat.fmtTrueType
                    Case "otf"
                        m_FileFormat = FontFileFormat.fmtOpenType
                End Select
            End If
        Else
            ' Without DSIG the format is TrueType even when a CFF table is present; OutlineType
            ' records that separately.
            m_FileFormat = FontFileFormat.fmtTrueType
        End If

        If hasCFF Then
            m_OutlineType = FontOutlineType.Postscript
        Else
            m_OutlineType = FontOutlineType.TrueType
        End If


        VerifyFormat = True

        m_ValidFontFile = True

    End Function

#End Region

End Class
