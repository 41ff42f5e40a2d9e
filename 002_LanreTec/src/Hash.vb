Imports System.Security.Cryptography
Imports System.Text

Namespace LanreTec
Module Hash
    '加密方法
    Public Function getMd5Hash(ByVal input As String) As String
        Dim md5Hasher As MD5CryptoServiceProvider = New MD5CryptoServiceProvider()
        Dim encodedPassword() As Byte       '保存加密后的byte数组
        encodedPassword = md5Hasher.ComputeHash(Encoding.Default.GetBytes(input))    '进行MD5加密。
        Dim stringBuilder = New StringBuilder()     '建立字符串构造器
        For charCount As Integer = 0 To encodedPassword.Length - 1
            stringBuilder.Append(encodedPassword(charCount).ToString("x2")) '把加密后的byte数组转换成字符串
        Next
        Return stringBuilder.ToString()
    End Function
    ''' <summary>
    ''' Shared provider that getSHA1Hash uses on every call.
    ''' </summary>
    Public SHA1 As New System.Security.Cryptography.SHA1CryptoServiceProvider
    Friend Function getSHA1Hash(s As String) As String
        Dim s1 As String
        Dim strArray() As String
        Dim u8 As New System.Text.ASCIIEncoding
        Dim b() As Byte
        ' ASCIIEncoding turns each non-ASCII character into "?" before hashing.
        b = u8.GetBytes(s)
        Dim b2() As Byte = SHA1.ComputeHash(b)
        ' BitConverter gives text like "AB-CD-…"; splitting on "-", rejoining and lowercasing
        ' gives 40 plain hex characters.
        s = BitConverter.ToString(b2)
        s1 = ""
        strArray = s.Split(CChar("-"))
        For i As Integer = 0 To UBound(strArray)
            s1 = s1 & strArray(i)
        Next
        Return s1.ToLower
    End Function
End Module
End Namespace
