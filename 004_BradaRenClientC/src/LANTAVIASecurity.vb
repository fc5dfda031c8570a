''' <summary>
''' RC4 text encryption kept for compatibility with programs that still exchange RC4 strings
''' (report files, transfer items). The cipher text is written as upper-case hex. Shared with
''' the installer (005), which compiles this same file.
''' </summary>
Public NotInheritable Class LANTAVIASecurity

    Public Shared Function EncryptInfo(ByVal strValue As String, ByVal strKey As String) As String
        Dim bytData() As Byte = RC4(System.Text.Encoding.UTF8.GetBytes(strValue), strKey)
        Return BitConverter.ToString(bytData).Replace("-", "")
    End Function

    Public Shared Function DecryptInfo(ByVal strValue As String, ByVal strKey As String) As String
        Dim bytData(strValue.Length \ 2 - 1) As Byte
        For intIndex As Integer = 0 To bytData.Length - 1
            bytData(intIndex) = Convert.ToByte(strValue.Substring(intIndex * 2, 2), 16)
        Next
        Return System.Text.Encoding.UTF8.GetString(RC4(bytData, strKey))
    End Function

    ''' <summary>A new random password of eight letters and digits.</summary>
    Public Shared Function CreatePassword() As String
        Const CHARS As String = "ABCDEFGHJKLMNPQRSTUVWXYZ23456789"
        Dim bytRandom(7) As Byte
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
            rng.GetBytes(bytRandom)
        End Using
        Return New String(bytRandom.Select(Function(b) CHARS(b Mod CHARS.Length)).ToArray())
    End Function

    Private Shared Function RC4(ByVal bytData() As Byte, ByVal strKey As String) As Byte()
        Dim bytKey() As Byte = System.Text.Encoding.UTF8.GetBytes(strKey)
        Dim intState(255) As Integer
        Dim intI, intJ, intTemp As Integer
        For intI = 0 To 255
            intState(intI) = intI
        Next
        For intI = 0 To 255
            intJ = (intJ + intState(intI) + bytKey(intI Mod bytKey.Length)) Mod 256
            intTemp = intState(intI) : intState(intI) = intState(intJ) : intState(intJ) = intTemp
        Next
        Dim bytResult(bytData.Length - 1) As Byte
        intI = 0 : intJ = 0
        For intIndex As Integer = 0 To bytData.Length - 1
            intI = (intI + 1) Mod 256
            intJ = (intJ + intState(intI)) Mod 256
            intTemp = intState(intI) : intState(intI) = intState(intJ) : intState(intJ) = intTemp
            bytResult(intIndex) = CByte(bytData(intIndex) Xor intState((intState(intI) + intState(intJ)) Mod 256))
        Next
        Return bytResult
    End Function

End Class
