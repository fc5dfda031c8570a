' STAND-IN (clearinghouse services): ClientServices.asmx, the account service. The client calls it
' at every start (account status, maintenance notice, software and vendor, version check, carriers,
' submitters), to recover an account (setup wizard) and to reset a submitter's password. Each
' request is one encValue: the client's JSON, AES encrypted with the client's placeholder key and
' IV; each answer a WebServiceResult {Success, ErrorMessage, Data} whose Data is plain JSON.
'
' Data it reads, besides account.txt's Serial:
'   <data>/<account>/account.txt      AuthorizationCode, Telephone: what Recover is given.
'                                     Active=true: the subscription is active (inactive unless set).
'                                     AccountType (1 or 2, default 2), SoftwareID, VendorID (default 0).
'   <data>/<account>/submitters.txt   one submitter a line, fields split by |:
'                                     SubmitterNumber|CarrierID|CarrierCode|CarrierType|Active|Enabled|
'                                     User|Pass|FileVersionsAllowed|PartnerID|Status
'                                     (ResetPassword writes the new password and status here)
'   <data>/carriers.txt               one carrier a line, fields split by |:
'                                     ID|Name|Code|Active|PayerIDs (split by ,)|AllowedFileTypes|
'                                     ContactName|ContactInfo|ContactOptions|ContactLink
'   <data>/maintenance.txt            IsSiteActive, StartDate, EndDate, Message (Key=Value lines);
'                                     without the file the site is active with no message.
'   <data>/versions.txt               MinimumVersion, CurrentVersion (Key=Value lines); without
'                                     them 0.0.0.0 and the version the client sends.
Imports System.IO
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class ClientServices
    Inherits SoapService

    ''' <summary>
    ''' The client's placeholder credentials and AES key and IV (Encryption.AES128).
    ''' </summary>
    Private Const WEB_SERVICE_USER As String = "<WEB_SERVICE_USER>"
    Private Const WEB_SERVICE_PASSWORD As String = "<WEB_SERVICE_PASSWORD>"
    Private Const AES_KEY As String = "PLACEHOLDER_KEY_32_CHARACTERS___"
    Private Const AES_IV As String = "PLACEHOLDER_IV16"

    Public Overrides ReadOnly Property Paths As String()
        Get
            Return {"ClientServices.asmx"}
        End Get
    End Property

    Public Overrides Sub Handle(ByVal c As SoapCall)
        Dim jRequest As JObject = JObject.Parse(Crypt(c.Param("encValue"), False))
        Dim jParams As JObject = CType(jRequest("Parameters"), JObject)
        Dim acc As Account = Nothing
        Dim objData As Object = Nothing
        Dim strError As String = Nothing

        If CStr(jRequest("WebServiceUsername")) <> WEB_SERVICE_USER OrElse CStr(jRequest("WebServicePassword")) <> WEB_SERVICE_PASSWORD Then
            strError = "Invalid web service credentials"
        ElseIf c.Operation = "Recover" Then
            acc = AccountsOf(Data).FirstOrDefault(Function(a) a.Item("AuthorizationCode") <> "" AndAlso a.Item("AuthorizationCode") = CStr(jParams("AuthorizationCode")) AndAlso Digits(a.Item("Telephone")) = Digits(CStr(jParams("TelephoneNumber"))))
            If acc Is Nothing Then strError = "No account has this authorization code and telephone number" Else objData = New With {.Account = Crypt(acc.Name, True), .Serial = Crypt(acc.Serial, True)}
        Else
            acc = Data.FindAccount(CStr(jRequest("Account")), CStr(jRequest("Serial")))
            If acc Is Nothing Then strError = "Account not found"
        End If

        If strError Is Nothing AndAlso objData Is Nothing Then
            Select Case c.Operation
                Case "GetAccountStatus"
                    objData = New With {.Active = acc.Item("Active", "false").ToLower = "true", .AccountType = CInt(acc.Item("AccountType", "2"))}
                Case "GetMaintenance"
                    Dim dicMaint As Dictionary(Of String, String) = KeyValues(Path.Combine(Data.Root, "maintenance.txt"))
                    objData = New With {.IsSiteActive = Value(dicMaint, "IsSiteActive", "true").ToLower = "true", .StartDate = Value(dicMaint, "StartDate", ""), .EndDate = Value(dicMaint, "EndDate", ""), .Message = Value(dicMaint, "Message", "")}
                Case "GetClientSoftwareAndVendor"
                    objData = New With {.SoftwareID = CInt(acc.Item("SoftwareID", "0")), .VendorID = CInt(acc.Item("VendorID", "0"))}
                Case "DoVersionCheck"
                    Dim dicVer As Dictionary(Of String, String) = KeyValues(Path.Combine(Data.Root, "versions.txt"))
                    objData = New With {.MinimumVersion = Value(dicVer, "MinimumVersion", "0.0.0.0"), .CurrentVersion = Value(dicVer, "CurrentVersion", CStr(jParams("ClientVersion")))}
                Case "GetCarrierList"
                    objData = Lines(Path.Combine(Data.Root, "carriers.txt")).Select(Function(f) New With {
                        .ID = CInt(f(0)), .Name = f(1), .Code = CInt(f(2)), .Active = f(3).ToLower = "true", .PayerIDs = f(4).ToUpper.Split(","c),
                        .AllowedFileTypes = CInt(f(5)), .ContactName = f(6), .ContactInfo = f(7), .ContactOptions = f(8), .ContactLink = f(9)})
                Case "GetSubmitterList"
                    objData = Lines(Path.Combine(acc.Folder, "submitters.txt")).Select(Function(f) New With {
                        .SubmitterNumber = f(0), .CarrierID = CInt(f(1)), .CarrierCode = CInt(f(2)), .CarrierType = CInt(f(3)), .Active = f(4).ToLower = "true",
                        .Enabled = f(5).ToLower = "true", .User = f(6), .Pass = f(7), .FileVersionsAllowed = CInt(f(8)), .PartnerID = CInt(f(9)), .Status = CInt(f(10))})
                Case "ResetPassword"
                    strError = ResetPassword(acc, jParams)
                Case Else
                    c.Fault("Unknown operation " & c.Operation)
                    Return
            End Select
        End If

        c.Respond(c.Out(c.Operation & "Result", {c.Out("Success", strError Is Nothing), c.Out("ErrorMessage", If(strError, "")), c.Out("Data", If(objData Is Nothing, "", JsonConvert.SerializeObject(objData)))}))
    End Sub

    ''' <summary>
    ''' Sets the submitter's new password where number, carrier code, user and old password match.
    ''' A failed or pending password (status 2 or 4) becomes 3, waiting for the carrier. Nothing
    ''' means done, otherwise the reason it was refused.
    ''' </summary>
    Private Function ResetPassword(ByVal acc As Account, ByVal jParams As JObject) As String
        Dim strFile As String = Path.Combine(acc.Folder, "submitters.txt")
        Dim lstLines As List(Of String()) = Lines(strFile)
        Dim f As String() = lstLines.FirstOrDefault(Function(x) x(0) = CStr(jParams("SubmitterNumber")) AndAlso x(2) = CStr(jParams("CarrierCode")) AndAlso x(6) = CStr(jParams("Username")))
        If f Is Nothing Then Return "Submitter not found"
        If f(7) <> CStr(jParams("OldPassword")) Then Return "The old password does not match"
        f(7) = CStr(jParams("NewPassword"))
        f(5) = "true"
        If f(10) = "2" OrElse f(10) = "4" Then f(10) = "3"
        File.WriteAllLines(strFile, lstLines.Select(Function(x) String.Join("|", x)))
        Return Nothing
    End Function

    Private Shared Function AccountsOf(ByVal objData As DataFolder) As IEnumerable(Of Account)
        Return Directory.GetDirectories(objData.Root).Where(Function(d) File.Exists(Path.Combine(d, "account.txt"))).Select(Function(d) New Account(d))
    End Function

    Private Shared Function Digits(ByVal strValue As String) As String
        Return New String(If(strValue, "").Where(AddressOf Char.IsDigit).ToArray())
    End Function

    ''' <summary>
    ''' The |-split lines of a data file that has them; none when it is missing.
    ''' </summary>
    Private Shared Function Lines(ByVal strFile As String) As List(Of String())
        If Not File.Exists(strFile) Then Return New List(Of String())
        Return File.ReadAllLines(strFile).Where(Function(l) l.Trim <> "").Select(Function(l) l.Split("|"c).Select(Function(s) s.Trim()).ToArray()).ToList()
    End Function

    Private Shared Function KeyValues(ByVal strFile As String) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If File.Exists(strFile) Then
            For Each strLine As String In File.ReadAllLines(strFile)
                Dim intAt As Integer = strLine.IndexOf("="c)
                If intAt > 0 Then dic(strLine.Substring(0, intAt).Trim()) = strLine.Substring(intAt + 1).Trim()
            Next
        End If
        Return dic
    End Function

    Private Shared Function Value(ByVal dic As Dictionary(Of String, String), ByVal strKey As String, ByVal strDefault As String) As String
        Dim strValue As String = Nothing
        Return If(dic.TryGetValue(strKey, strValue), strValue, strDefault)
    End Function

    ''' <summary>
    ''' AES-CBC with PKCS7 padding, Base64 text on the encrypted side, as the client's AES128 does.
    ''' </summary>
    Private Shared Function Crypt(ByVal strValue As String, ByVal blnEncrypt As Boolean) As String
        Using aes As Aes = Aes.Create()
            Dim bytKey As Byte() = Text.Encoding.UTF8.GetBytes(AES_KEY), bytIV As Byte() = Text.Encoding.UTF8.GetBytes(AES_IV)
            If blnEncrypt Then
                Dim bytPlain As Byte() = Text.Encoding.UTF8.GetBytes(strValue)
                Return Convert.ToBase64String(aes.CreateEncryptor(bytKey, bytIV).TransformFinalBlock(bytPlain, 0, bytPlain.Length))
            End If
            Dim bytCipher As Byte() = Convert.FromBase64String(strValue)
            Return Text.Encoding.UTF8.GetString(aes.CreateDecryptor(bytKey, bytIV).TransformFinalBlock(bytCipher, 0, bytCipher.Length))
        End Using
    End Function
End Class
