' STAND-IN (clearinghouse services): MedXpressV2.asmx, namespace https://medxpress.example/. Gives
' the tickets that FileTransferService moves files by, confirms them, lists an account's queued
' reports and its upload limits. Account and serial arrive as Legacy AES256 Base64 text.
Imports System.IO
Imports System.Xml.Linq
Imports WSFileTransfer.Util.Hashing.SHA2

Public Class MedXpressV2Service
    Inherits SoapService

    Public Overrides ReadOnly Property Paths As String()
        Get
            Return {"MedXpressV2.asmx"}
        End Get
    End Property

    Public Overrides Sub Handle(ByVal c As SoapCall)
        Dim strResponse As String = ""
        Dim acc As Account = Data.FindEncryptedAccount(If(c.Param("strMedAccount"), c.Param("encUser")), If(c.Param("strMedSerial"), c.Param("encSerial")), strResponse)

        Select Case c.Operation
            Case "GetFileUploadSizes"
                ' Limits in MB; an unknown account gets 0, which refuses every file.
                Dim lstSizes As New List(Of XElement)
                For Each strSize As String In {"X12Size", "AppointmentSize", "DataTransferSize"}
                    lstSizes.Add(c.Out(strSize, CInt(If(acc Is Nothing, "0", acc.Item(strSize, "0")))))
                Next
                c.Respond(c.Out("GetFileUploadSizesResult", lstSizes), c.Out("strResp", strResponse))

            Case "GetDownloadList"
                ' Every queued report whose kind was asked for: type MSH is Lab, the rest X12.
                Dim strTypes As String = If(c.Param("FileType"), "")
                Dim lstItems As New List(Of XElement)
                If acc IsNot Nothing Then
                    For Each strFile As String In Directory.GetFiles(acc.QueueFolder).OrderBy(Function(x) x)
                        Dim strType As String = If(Path.GetFileName(strFile).Split("."c).ElementAtOrDefault(1) = "MSH", "Lab", "X12")
                        If strTypes.Split(" "c).Contains(strType) Then lstItems.Add(c.Out("FileListItem", {c.Out("FileName", Path.GetFileName(strFile)), c.Out("FileType", strType)}))
                    Next
                End If
                c.Respond(c.Out("GetDownloadListResult", acc IsNot Nothing), c.Out("FileListArray", lstItems), c.Out("strResponse", strResponse))

            Case "GetUploadFileID"
                Dim g As Guid = Guid.Empty
                If acc IsNot Nothing Then g = Data.NewTicket(New Ticket With {.Account = acc, .IsUpload = True, .FileName = Path.GetFileName(c.Param("strFileName"))}).ID
                c.Respond(c.Out("GetUploadFileIDResult", g), c.Out("strResponse", strResponse))

            Case "ConfirmUpload"
                ' Keeps the received file, as received, once all its blocks are in and it matches
                ' the size and hash its file info gave.
                Dim t As Ticket = FindTicket(c, acc, True, strResponse)
                If t IsNot Nothing Then
                    If t.Received Is Nothing OrElse t.Received.Contains(False) OrElse SHA512.CreateHash(t.Data) <> t.SSH Then
                        strResponse = "ERR|FILE INCOMPLETE"
                    Else
                        File.WriteAllBytes(Path.Combine(acc.UploadFolder, t.FileName), t.Data)
                        Data.RemoveTicket(t)
                    End If
                End If
                c.Respond(c.Out("ConfirmUploadResult", strResponse = ""), c.Out("strResponse", strResponse))

            Case "GetDownloadFileID"
                Dim g As Guid = Guid.Empty
                If acc IsNot Nothing Then
                    Dim strName As String = Path.GetFileName(c.Param("strFileName"))
                    If File.Exists(Path.Combine(acc.QueueFolder, strName)) Then
                        g = Data.NewTicket(New Ticket With {.Account = acc, .FileName = strName, .Data = Wrap(acc, strName)}).ID
                    Else
                        strResponse = "ERR|FILE NOT FOUND"
                    End If
                End If
                c.Respond(c.Out("GetDownloadFileIDResult", g), c.Out("strResponse", strResponse))

            Case "ConfirmDownload"
                ' Takes the report off the queue.
                Dim t As Ticket = FindTicket(c, acc, False, strResponse)
                If t IsNot Nothing Then
                    Dim strDone As String = Path.Combine(acc.DownloadedFolder, t.FileName)
                    File.Delete(strDone)
                    File.Move(Path.Combine(acc.QueueFolder, t.FileName), strDone)
                    Data.RemoveTicket(t)
                End If
                c.Respond(c.Out("ConfirmDownloadResult", strResponse = ""), c.Out("strResponse", strResponse))

            Case Else
                c.Fault("Unknown operation " & c.Operation)
        End Select
    End Sub

    ''' <summary>
    ''' The account's ticket of the call's guid and direction, or Nothing with an ERR| text.
    ''' </summary>
    Private Function FindTicket(ByVal c As SoapCall, ByVal acc As Account, ByVal blnUpload As Boolean, ByRef strResponse As String) As Ticket
        If acc Is Nothing Then Return Nothing
        Dim t As Ticket = Data.FindTicket(c.Param("guid"))
        If t Is Nothing OrElse t.IsUpload <> blnUpload OrElse t.Account.Name <> acc.Name Then
            strResponse = "ERR|UNKNOWN FILE ID"
            Return Nothing
        End If
        Return t
    End Function

    ''' <summary>
    ''' A queued report as the client receives it: the ICSS header (account, serial, carrier code,
    ''' time stamp, file name and type, taken from the name CCC.TTT.yyyyMMddHHmmss[_R].name), the
    ''' report, the ICSE footer; lines end in CRLF.
    ''' </summary>
    Public Shared Function Wrap(ByVal acc As Account, ByVal strName As String) As Byte()
        Dim aName() As String = strName.Split("."c)
        Dim strOriginal As String = If(aName.Length > 3, String.Join(".", aName.Skip(3)), strName)
        Dim strHeader As String = String.Format("ICSS*1.0*MEDXPRESS*MEDXPRESS*{0}*{1}*{2}****{3}*{4}**{5}**{4}*P~",
            acc.Name, acc.Serial, aName(0), If(aName.ElementAtOrDefault(2), "").Replace("_R", ""), strOriginal, aName.ElementAtOrDefault(1))
        Dim strReport As String = File.ReadAllText(Path.Combine(acc.QueueFolder, strName)).TrimEnd(ControlChars.Cr, ControlChars.Lf)
        Return Text.Encoding.UTF8.GetBytes(strHeader & vbCrLf & strReport & vbCrLf & "ICSE*" & strOriginal & "~" & vbCrLf)
    End Function
End Class
