Imports System.Security.Cryptography
Imports System.Text
''' <summary>
''' Encoding.Default is the system ANSI code page. The same text can hash differently on machines
''' with other code pages, and characters it cannot represent become the same replacement byte.
''' </summary>
Public Module modHash

  ''' <summary>
  ''' Create an MD5 hash from an input string
  ''' </summary>
  ''' <param name="input">The string to be hashed</param>
  ''' <returns>The hash</returns>
  Public Function getMd5Hash(ByVal input As String) As String

    ' Create a new Stringbuilder to collect the bytes
    ' and create a string.
    Dim sBuilder As New StringBuilder
    ' Use input string to calculate MD5 hash
    Dim md5Hasher As MD5 = MD5.Create()
    'Use default encoding seems to fix unicode problems

    Dim data As Byte() = md5Hasher.ComputeHash(Encoding.Default.GetBytes(input))

    ' Loop through each byte of the hashed data 
    ' and format each one as a hexadecimal string.
    Dim i As Integer
    For i = 0 To data.Length - 1
      ' Two lowercase hex digits per byte, so the 16-byte MD5 result gives 32 characters.
      sBuilder.Append(data(i).ToString("x2"))
    Next i

    ' Return the hexadecimal string.
    Return sBuilder.ToString()
  End Function 'getMd5Hash

  ' Verify a hash against a string.
  Public Function verifyMd5Hash(ByVal input As String, ByVal hash As String) As Boolean
    ' Hash the input.
    Dim hashOfInput As String = getMd5Hash(input)

    ' Create a StringComparer an compare the hashes.
    Dim comparer As StringComparer = StringComparer.OrdinalIgnoreCase

    ' The comparison ignores case, so stored hashes in uppercase still match.
    If 0 = comparer.Compare(hashOfInput, hash) Then
      Return True
    Else
      Return False
    End If

  End Function
End Module
