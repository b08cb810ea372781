' Replaces the VELROLIXEncryptor library, which is not in this repository. It holds only the
' member that the viewer calls.
Public Class cFileEnc
    ' Src is a file made by "openssl enc -aes-256-cbc -pbkdf2 -iter 10000 -md sha1": "Salted__",
    ' an 8-byte salt, then the cipher text. The plain bytes go into the temp folder under the
    ' plain file's name ("r.xml_ENC" gives "r.xml"), whose path is returned.
    Public Shared Function DecryptFile(ByVal Src As String, ByVal Password As String) As String
        Dim Data() As Byte = IO.File.ReadAllBytes(Src)
        Dim Salt(7) As Byte
        Array.Copy(Data, 8, Salt, 0, 8)
        ' The key (32 bytes) and IV (16 bytes) are the first 48 bytes of PBKDF2-HMAC-SHA1.
        Dim KeyIV() As Byte = New Rfc2898DeriveBytes(Password, Salt, 10000).GetBytes(48)
        Dim Key(31) As Byte, IV(15) As Byte
        Array.Copy(KeyIV, 0, Key, 0, 32)
        Array.Copy(KeyIV, 32, IV, 0, 16)
        Dim Plain() As Byte
        Using A As Aes = Aes.Create()
            Plain = A.CreateDecryptor(Key, IV).TransformFinalBlock(Data, 16, Data.Length - 16)
        End Using
        Dim Name As String = IO.Path.GetFileName(Src)
        If Name.EndsWith("_ENC") Then Name = Name.Substring(0, Name.Length - 4)
        Dim Dest As String = IO.Path.Combine(IO.Path.GetTempPath(), Name)
        IO.File.WriteAllBytes(Dest, Plain)
        Return Dest
    End Function
End Class
