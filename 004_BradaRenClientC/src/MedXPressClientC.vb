' Runs a desktop client that uploads outbound X12 claim and inquiry files to a web service, then
' downloads, unwraps and files the reports that come back. Startup loads the account, checks its
' status, the client version, the carriers and the submitters on the server, and then sets up the
' claim and report folders. The carrier and submitter lists are kept in shared globals that every
' validation step reads. On upload, each file is checked against size limits, its ISA header, the
' carrier list and the submitter rules. It is then wrapped in an ICSS header and ICSE footer,
' sent, and the original is optionally moved into a SENT folder. On download, reports land in the
' shared store's RECEIVED folder with a copy in OLD, and ProcessReportFiles strips the wrapper,
' checks the account and writes each report to its folder; a silent run ORs each failure into a
' return code and exits with it.
Imports LANTAVIA.Storage
Imports BradaRen.ClientC.Encryption
Imports System.Web.Services
Imports System.Xml
Imports BradaRen.ClientC.Common
Imports BradaRen.ClientC.Common.Core
Imports BradaRen.ClientC.net.jalrovel.medxpress
Imports LANTAVIA.PrintPreview
Imports BradaRen.Controls.Forms
Imports LANTAVIA.Printing
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports WSFileTransfer

''' <summary>
''' Demands unrestricted file I/O permission for the whole class, because its methods create, read,
''' move and delete files in whatever claim and report folders the settings name.
''' </summary>
<System.Security.Permissions.FileIOPermission(System.Security.Permissions.SecurityAction.Demand, Unrestricted:=True)>
Class MedXPressClientC
    ''' <summary>
    ''' These two constants go into the JSON body of every ClientServices request below, together
    ''' with the decrypted account name and serial, before WebServiceUtility.EncryptString encrypts
    ''' the whole body; LoadTransferItems also keeps encrypted copies of them in the shared fields.
    ''' </summary>
    Private Const WEB_SERVICE_USER As String = "<WEB_SERVICE_USER>"
    Private Const WEB_SERVICE_PASSWORD As String = "<WEB_SERVICE_PASSWORD>"

    ''' <summary>
    ''' Shared events let any form follow a transfer without holding an instance. Upload progress
    ''' always uses 100 as the maximum with a value for the whole batch. Download progress is raised
    ''' by DownloadFiles with 0 or 100 and the file count as maximum, and by the transfer progress
    ''' handler with a batch value out of 100.
    ''' </summary>
    Public Shared Event DownloadStatus(intIndex As Integer, intValue As Integer, intMax As Integer)
    Public Shared Event UploadStatus(intIndex As Integer, intValue As Integer, intMax As Integer)
    ''' <summary>
    ''' Raised once per transfer from OnTransferThreadComplete, on the worker thread that ran the
    ''' transfer, after received reports were processed. Handlers that touch forms must marshal to
    ''' the UI thread.
    ''' </summary>
    Public Shared Event TransferCompleted(strResponse As String)
    Public Shared Event MXConnectSent(strSubmitter As String)

    ''' <summary>
    ''' Matches TransferThread, so ProcessMedXPress can start it with BeginInvoke and
    ''' OnTransferThreadComplete can collect its message string through EndInvoke.
    ''' </summary>
    Private Delegate Function StringFunctionDelegate() As String

#Region " Enums "

    Public Enum CarrierIdType
        [Nothing] = 0
        PayerID = 1 '<-  NM1 Qualifer 'PI'
        SubmitterId = 2
    End Enum

#End Region

    ''' <summary>
    ''' Encrypted copies of the web service user and password, filled by LoadTransferItems from the
    ''' shared constructor.
    ''' </summary>
    Private Shared m_strItem1 As String
    Private Shared m_strItem2 As String

    ''' <summary>
    ''' Runs once before any shared member of the class is first used, so the encrypted copies exist
    ''' before Main or Startup touch the class.
    ''' </summary>
    Shared Sub New()
        LoadTransferItems()
    End Sub

    ''' <summary>
    ''' Order matters here. LoadAccountSettings must end with a valid account name and serial, since
    ''' every later server call sends them. CheckAccountSettings sets Settings.SoftwareType and the
    ''' upload size limits that file validation reads. Carriers and then submitters are loaded
    ''' before any file is checked. SetPaths fills g_psPathSettings, and PurgeArchivedFiles runs
    ''' last because in advanced mode it reads the claim paths loaded there. Several of these steps
    ''' end the process instead of returning.
    ''' </summary>
    Public Shared Sub Startup()
        LoadAccountSettings(True)
        CheckAccountSettings(False)
        CheckClientVersion(False)
        LoadCarrierLibrary()
        GetSubmitterList(True)
        ReloadOptions()
        PurgeArchivedFiles()
    End Sub

    ''' <summary>
    ''' Rebuilds only the folder setup from the current settings; the carrier and submitter lists
    ''' are left as they are.
    ''' </summary>
    Public Shared Sub ReloadOptions()
        SetPaths()
    End Sub

#Region " Advanced Folder Settings "
    ''' <summary>
    ''' The simple paths are always set first, even in advanced mode, because WrapTheFile builds its
    ''' SENDING folder under Settings.ClaimsPath and SetSimplePaths also creates the per-account
    ''' storage folders.
    ''' </summary>
    Private Shared Sub SetPaths()
        SetSimplePaths()
        If Settings.UseAdvancedFolderSettings Then
            SetAdvancedPaths()
        End If
    End Sub

    ''' <summary>
    ''' Stays in the loop until every configured folder passes CheckAdvancedPaths, which has already
    ''' shown the failure. Interactively, the folder dialog is shown and the saved settings are
    ''' loaded afresh. A silent run cannot fix anything, so it exits at once with the
    ''' PathValidationFailed bit added. There is no other way out of the loop.
    ''' </summary>
    Private Shared Sub SetAdvancedPaths()
        g_psPathSettings = PathSettings.Load()
        While Not CheckAdvancedPaths()
            If Not g_blnRunSilent Then
                Try
                    Using frmPD = New frmPathDetail
                        frmPD.ShowDialog()
                    End Using
                    g_psPathSettings = PathSettings.Load()
                Catch ex As Exception
                    AppUtil.WriteLog("Error Loading Advanced Folder Settings: " & ex.Message)
                    AppUtil.WriteError("SetAdvancedPaths - " & ex.ToString())
                    frmFLMsgBox.FLMsgBox("Error Loading MedXPress Advanced Folder Settings.  Please contact your vendor or MedXpress Support." & vbNewLine & ex.Message, "MedXPress Settings Error", "&OK", True, False)
                    g_intReturnCode = g_intReturnCode Or SilentReturnCodes.PathValidationFailed
                    Environment.Exit(g_intReturnCode)
                End Try
            Else
                g_intReturnCode = g_intReturnCode Or SilentReturnCodes.PathValidationFailed
                Environment.Exit(g_intReturnCode)
            End If
        End While
    End Sub

    ''' <summary>
    ''' Checks, in this order: every claim folder; each submitter group's per-type report folders
    ''' and its optional default; the default group's per-type folders; and the default group's own
    ''' default folder. The first failure shows CheckPath's reason under a title naming the folder's
    ''' role and returns False, so one problem is reported per pass. The default group's default
    ''' folder is read without a Nothing check, so it must be configured.
    ''' </summary>
    Private Shared Function CheckAdvancedPaths() As Boolean
        Dim strPath As String = ""
        With g_psPathSettings
            For i As Integer = 0 To .ClaimPaths.Count - 1
                If Not CheckPath(.ClaimPaths.Item(i).Path, strPath) Then
                    frmFLMsgBox.FLMsgBox(strPath, "Claims Path Access Error", "OK", True, False)
                    Return False
                End If
            Next
            For Each i12gs As KeyValuePair(Of String, ReportPathsGroup) In .GetReportPathsGroups
                For Each ist As KeyValuePair(Of String, ReportPathItem) In i12gs.Value.ReportPaths
                    If Not CheckPath(ist.Value.Path, strPath) Then
                        frmFLMsgBox.FLMsgBox(strPath, i12gs.Value.Submitter & " " & ist.Value.FileType.Name & " Path Access Error", "OK", True, False)
                        Return False
                    End If
                Next
                If i12gs.Value.DefaultReportPath IsNot Nothing Then
                    If Not CheckPath(i12gs.Value.DefaultReportPath.Path, strPath) Then
                        frmFLMsgBox.FLMsgBox(strPath, i12gs.Value.Submitter & " " & i12gs.Value.DefaultReportPath.FileType.Name & " Path Access Error", "OK", True, False)
                        Return False
                    End If
                End If
            Next

            For Each ist As KeyValuePair(Of String, ReportPathItem) In .DefaultReportPathsGroup.ReportPaths
                If Not CheckPath(ist.Value.Path, strPath) Then
                    frmFLMsgBox.FLMsgBox(strPath, .DefaultReportPathsGroup.Submitter & " " & ist.Value.FileType.Name & " Path Access Error", "OK", True, False)
                    Return False
                End If
            Next
            If Not CheckPath(.DefaultReportPathsGroup.DefaultReportPath.Path, strPath) Then
                frmFLMsgBox.FLMsgBox(strPath, .DefaultReportPathsGroup.Submitter & " " & .DefaultReportPathsGroup.DefaultReportPath.FileType.Name & " Path Access Error", "OK", True, False)
                Return False
            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' Proves a folder is usable by creating, reading back and deleting a test file. The file name
    ''' is appended straight to strPath, so the path must end with a separator: for 'C:\Claims' the
    ''' test file would be written beside the folder instead of inside it. strResponse is only
    ''' written on failure.
    ''' </summary>
    Private Shared Function CheckPath(strPath As String, ByRef strResponse As String) As Boolean
        If Not IO.Directory.Exists(strPath) Then
            strResponse = "The folder '" & strPath & "' does not exist."
            Return False
        End If
        Try
            Using txWriter As New IO.StreamWriter(strPath & "MX08162011.testfile")
                txWriter.Write("YaYa")
            End Using
        Catch Ex As Exception
            strResponse = "Unable to access the folder '" & strPath & "'"
            Return False
        End Try

        Try
            Using txReader As New IO.StreamReader(strPath & "MX08162011.testfile")
                txReader.ReadToEnd()
            End Using
        Catch Ex2 As Exception
            strResponse = "Unable to open files in the folder '" & strPath & "'"
            Try
                IO.File.Delete(strPath & "MX08162011.testfile")
            Catch ex3 As Exception
                strResponse &= vbNewLine & "Unable to access test file 'MX08162011.testfile' in the folder '" & strPath & "'"
            End Try
            Return False
        End Try

        ' The delete must work too, because sent claim files are later moved out of these folders.
        ' A folder where files can be created but not removed is reported as a failure.
        Try
            IO.File.Delete(strPath & "MX08162011.testfile")
        Catch ex4 As Exception
            strResponse = "Unable to access test file 'MX08162011.testfile' in the folder '" & strPath & "'"
            Return False
        End Try

        Return True
    End Function

#End Region
    ''' <summary>
    ''' Loops until both ClaimsPath and ReportsPath are non-blank. In advanced mode fixed defaults
    ''' are written and saved, so one pass is enough. Otherwise the options window opens with only
    ''' its settings frame, and anything but OK ends the process with -1. Once the paths are set the
    ''' folders are created, and a failure there is also fatal.
    ''' </summary>
    Private Shared Sub SetSimplePaths()
        While Trim(Settings.ClaimsPath) = "" OrElse Trim(Settings.ReportsPath) = ""
            If Settings.UseAdvancedFolderSettings Then
                Settings.ReportsPath = "C:\MedXpress\REPORTS\"
                Settings.ClaimsPath = "C:\MedXpress\CLAIMS\"
                Settings.Save()
            Else
                Try
                    Dim Sts As New frmOptions()
                    Sts.fraSettings.Visible = True
                    Sts.fraBegin.Visible = False
                    If Sts.ShowDialog() <> DialogResult.OK Then
                        frmFLMsgBox.FLMsgBox("MedXPress cannot continue without completed settings.  Please contact your vendor or MedXpress Support.", "MedXPress Settings Error", "&OK", True, False)
                        AppUtil.WriteLog("MedXpress can not run. Missing File Settings.")
                        Environment.Exit(-1)
                        End
                    End If
                Catch ex As Exception
                    AppUtil.WriteLog("Error Loading Settings: " & ex.Message)
                    AppUtil.WriteError("Error Loading Settings - " & ex.ToString())
                    frmFLMsgBox.FLMsgBox("Error Loading MedXPress Settings Window.  Please contact your vendor or MedXpress Support." & vbNewLine & ex.Message, "MedXPress Settings Error", "&OK", True, False)
                    Environment.Exit(-1)
                    End
                End Try
            End If
        End While
        Try
            ' Passing True lets folder errors reach the Catch below and stop the program, while
            ' other callers of CreateMedXpressFolders let such errors pass silently.
            CreateMedXpressFolders(True)
        Catch ex As Exception
            AppUtil.WriteLog("Error Creating Folders: " & ex.Message)
            AppUtil.WriteError("SetPaths - " & ex.ToString())
            frmFLMsgBox.FLMsgBox("Error Creating MedXPress File Folders.  Please contact your vendor or MedXpress Support." & vbNewLine & ex.Message, "MedXPress", "&OK", True, False)
            Environment.Exit(-1)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Creates the per-account folders in the shared store. RECEIVED holds downloads waiting for
    ''' ProcessReportFiles, and OLD keeps a copy of each download for GetOldDownloads and
    ''' ConfirmOldDownloads; ARCHIVE and LOGS are created too. In simple mode the claims and reports
    ''' folders on disk are also created. Any error is swallowed unless blnThrowError is True.
    ''' </summary>
    Friend Shared Sub CreateMedXpressFolders(Optional blnThrowError As Boolean = False)
        Try
            Using isMX As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.Shared)
                isMX.CreateDirectory(CurrentAccount.Path & "RECEIVED\")
                isMX.CreateDirectory(CurrentAccount.Path & "OLD\")
                isMX.CreateDirectory(CurrentAccount.Path & "ARCHIVE\")
                'Log Path to shared Storage so files are stored per account.
                isMX.CreateDirectory(CurrentAccount.Path & "LOGS\")

            End Using

            ' Advanced-mode folders are not created here; CheckAdvancedPaths instead requires each
            ' of them to exist already.
            If Settings.UseAdvancedFolderSettings = False Then
                IO.Directory.CreateDirectory(Settings.ClaimsPath)
                IO.Directory.CreateDirectory(Settings.ReportsPath)
            End If
        Catch ex As Exception
            If (blnThrowError) Then
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills the two shared fields with encrypted forms of the service user and password constants;
    ''' it is called from the shared constructor.
    ''' </summary>
    Friend Shared Sub LoadTransferItems()
        m_strItem1 = LANTAVIASecurity.EncryptInfo(WEB_SERVICE_USER, "<ENCRYPTION_KEY>")
        m_strItem2 = LANTAVIASecurity.EncryptInfo(WEB_SERVICE_PASSWORD, "<ENCRYPTION_KEY>")
    End Sub

#Region " Send Files "

    ''' <summary>
    ''' Returns True when there was nothing to send or every file was sent, and False when any file
    ''' failed. g_intLastSentCount gets the number sent, 0 for an empty list. Example: with five
    ''' valid files of which three upload, it logs 'Error uploading 2 files.' and returns False.
    ''' Each message ends with two line breaks so TransferThread can join it to the receive message.
    ''' </summary>
    Public Shared Function SendClaimFiles(ByRef strResult As String) As Boolean
        Dim UpFiles As List(Of MX_FILE)
        ' Passing False drops files that fail validation before this point, so they are neither
        ' sent nor counted as failures.
        UpFiles = GetUploadFiles(False)
        If UpFiles.Count < 1 Then
            g_intLastSentCount = 0
            strResult = "There are no files to upload." & vbNewLine & vbNewLine
            Return True
        Else
            AppUtil.WriteLog("Attempting to upload " & UpFiles.Count.ToString() & " files.")
            Dim intCount As Integer = UploadFiles(UpFiles, strResult)
            g_intLastSentCount = intCount
            If UpFiles.Count <> intCount Then
                AppUtil.WriteLog("Error uploading " & (UpFiles.Count - intCount).ToString() & " files." & vbNewLine & vbTab & vbTab & "Error Message: " & strResult)
                strResult = "There was a problem uploading some files." & vbNewLine & strResult & vbNewLine & vbNewLine
                Return False
            Else
                strResult = intCount.ToString() & " file(s) uploaded." & vbNewLine & vbNewLine
                AppUtil.WriteLog(intCount.ToString() & " file(s) uploaded.")
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True when there were no reports or every remote report downloaded. The count
    ''' includes files already waiting locally, but only remote failures are listed. Example: one
    ''' local, one downloaded and one failed report gives '2 reports were downloaded.', then the
    ''' failed name with its status, and returns False.
    ''' </summary>
    Public Shared Function GetReportFiles(ByRef strResult As String) As Boolean
        Dim lstReports As New List(Of MX_FILE)
        Dim intFileCount As Integer = 0

        If GetReports(lstReports, intFileCount, strResult) = Results.Success Then
            If lstReports.Count <= 0 Then
                strResult = "There are no reports to download." & vbNewLine
                Return True
            Else
                strResult = intFileCount & " reports were downloaded." & vbNewLine
                Dim blnReturn As Boolean = False
                For i As Integer = 0 To lstReports.Count - 1
                    If Not lstReports.Item(i).Successful And Not lstReports.Item(i).IsLocal Then
                        If Not blnReturn Then
                            blnReturn = True
                            strResult &= "The following files were not successfully downloaded:" & vbNewLine
                        End If
                        strResult &= lstReports(i).Name & " - " & lstReports.Item(i).Status & vbNewLine
                    End If
                Next
                Return Not blnReturn
            End If
        Else
            AppUtil.WriteLog("There was a problem downloading some reports." & vbNewLine & vbTab & vbTab & "Error Msg: " & strResult)
            strResult = "There was a problem downloading some reports." & vbNewLine & strResult
            Return False
        End If
    End Function

    ''' <summary>
    ''' Collects candidate claim files from the claim folder or folders and turns each path into an
    ''' MX_FILE through LoadMXFile. Paths containing '\SENT\', the folder name UploadFiles moves
    ''' sent originals into, are dropped so they are not picked up again when subfolders are
    ''' searched. Unreadable files are always dropped; files that fail validation are kept only when
    ''' blnIncludeRejects is True.
    ''' </summary>
    Public Shared Function GetUploadFiles(blnIncludeRejects As Boolean) As List(Of MX_FILE)
        Dim aReturn As New List(Of MX_FILE)
        Dim aFiles As New List(Of String)

        Dim sSearch As IO.SearchOption
        Dim NewFile As MX_FILE
        If Settings.IncludeSubFolders Then
            sSearch = IO.SearchOption.AllDirectories
        Else
            sSearch = IO.SearchOption.TopDirectoryOnly
        End If

        If Settings.UseAdvancedFolderSettings Then
            Dim thisList = GetAdvancedOutboundFiles(sSearch)
            aFiles = thisList.Where(Function(x) Not x.Contains("\SENT\")).ToList()
        Else
            ' Creating the claims folder first keeps GetFiles from throwing when the folder is
            ' missing; CreateDirectory does nothing when the folder already exists.
            IO.Directory.CreateDirectory(Settings.ClaimsPath)
            Dim thisList = GetOutboundFiles(Settings.ClaimsPath, Settings.ClaimFileNameFilter, sSearch)
            aFiles = thisList.Where(Function(x) Not x.Contains("\SENT\")).ToList()
        End If

        For i As Integer = 0 To aFiles.Count - 1
            NewFile = LoadMXFile(aFiles(i), blnIncludeRejects)
            If NewFile IsNot Nothing Then
                aReturn.Add(NewFile)
            End If
        Next
        Return aReturn
    End Function

    ''' <summary>
    ''' Reads one file, finds its type and version from its content, validates it, and returns an
    ''' MX_FILE holding the result, reason, carrier, submitter and date. Returns Nothing when the
    ''' file cannot be read, or when it fails validation and AllowRejects is False. With
    ''' AllowRejects True a failed file comes back with ValidStatus Failed, so a list can show why.
    ''' </summary>
    Public Shared Function LoadMXFile(strFileName As String, AllowRejects As Boolean) As MX_FILE
        Dim strFileData As String = ""
        Dim MXRet As FileValidationResults
        Dim strType As String
        Dim CarrierInfo As CarrierItem = Nothing
        Dim strSubmitter As String = ""
        Dim FileVersion As FileVersions = FileVersions.None
        Dim thisDateTime As String = ""
        Dim strRejectReason As String

        Try
            FileUtil.GetFileData(strFileName, strFileData, True)
        Catch
            Return Nothing
        End Try

        strRejectReason = ""
        strType = MX_FILE.GetTypeFromFileData(strFileData, FileVersion)

        ' A vendor ID of 0 is passed on to the scrubber here.
        MXRet = ValidateOutBoundFile(strFileData, strType, CarrierInfo, strSubmitter, 0, thisDateTime, strRejectReason)


        ' An empty date only comes back when validation stopped before the ISA header was parsed;
        ' a header date that does not parse becomes 'Unknown Date' and is kept. The fallback uses
        ' the file's last write time in the same month/day/year layout the header parsing
        ' produces.
        If String.IsNullOrEmpty(thisDateTime) Then
            thisDateTime = IO.File.GetLastWriteTime(strFileName).ToString("MM/dd/yyyy HH:mm:ss")
        End If

        If MXRet = FileValidationResults.Failed AndAlso AllowRejects = False Then
            Return Nothing
        Else
            Return New MX_FILE() With {.FullPath = strFileName, .ExpectedPath = GetExpectedPath(strFileName), .Name = IO.Path.GetFileName(strFileName), .Successful = False, .Status = "", .FileType = strType, .Carrier = CarrierInfo, .Submitter = strSubmitter, .DateTime = thisDateTime, .ValidStatus = MXRet, .RejectReason = strRejectReason, .FileVersion = FileVersion}
        End If
    End Function

    ''' <summary>
    ''' Returns the claim folder a file belongs to. In simple mode this is always the claims path.
    ''' In advanced mode it is the first configured claim path, compared case-insensitively, that
    ''' begins the file's folder. Example: 'D:\Out\Batch\a.837' with claim path 'D:\Out\' returns
    ''' 'D:\Out\'. The trailing separator added below lets a file directly in that folder match too.
    ''' List order decides between nested paths, and '' means no match.
    ''' </summary>
    Private Shared Function GetExpectedPath(strFile As String) As String
        If Not Settings.UseAdvancedFolderSettings Then
            Return Settings.ClaimsPath
        Else
            Dim strPath As String = IO.Path.GetDirectoryName(strFile)
            If String.IsNullOrEmpty(strPath) Then
                Return ""
            Else
                If strPath.EndsWith("\") = False Then
                    strPath &= "\"
                End If

                For Each cp As ClaimsPathItem In g_psPathSettings.ClaimPaths
                    If strPath.Length < cp.Path.Length Then Continue For
                    If strPath.ToLower.StartsWith(cp.Path.ToLower()) Then
                        Return cp.Path
                    End If
                Next

                Return ""
            End If
        End If
    End Function

    Private Shared Function GetAdvancedOutboundFiles(so As System.IO.SearchOption) As List(Of String)
        Dim lItems As New List(Of String)
        With g_psPathSettings
            For i As Integer = 0 To .ClaimPaths.Count - 1
                lItems.AddRange(GetOutboundFiles(.ClaimPaths.Item(i).Path, .ClaimPaths.Item(i).Filter, so))
            Next
        End With
        Return lItems
    End Function

    ''' <summary>
    ''' Runs one directory search per non-blank entry of a semicolon-separated filter, each entry
    ''' trimmed. Example: '*.837; *.txt' searches '*.837' and then '*.txt' and joins both results in
    ''' that order. A blank filter gives an empty list, and a missing folder makes GetFiles throw to
    ''' the caller.
    ''' </summary>
    Private Shared Function GetOutboundFiles(strPath As String, strFilter As String, soSearchOption As IO.SearchOption) As List(Of String)
        Dim aFiles As String() = New String() {}
        Dim aFilters As String()
        Dim items As New List(Of String)
        aFilters = Split(strFilter, ";")
        For Each strItem As String In aFilters
            If strItem.Trim() = "" Then Continue For
            aFiles = IO.Directory.GetFiles(strPath, strItem.Trim(), soSearchOption)
            If aFiles.Length > 0 Then items.AddRange(aFiles)
        Next
        Return items
    End Function

    ''' <summary>
    ''' Checks a file in a fixed order and stops at the first failure, setting strRejectReason. The
    ''' order is: minimum length, outbound type, account size limit, carrier from the ISA header,
    ''' submitter present, carrier enabled, CheckSubmitter's account rules, and finally the
    ''' scrubber. All ByRef outputs are cleared first, so a rejected file never carries values from
    ''' an earlier call.
    ''' </summary>
    Private Shared Function ValidateOutBoundFile(ByRef strData As String, ftFileType As String, ByRef CurCarrier As CarrierItem, ByRef strCurSubmitter As String, intRetVendorID As Integer, ByRef strDateTime As String, ByRef strRejectReason As String) As FileValidationResults

        Dim strResult As String = ""
        Dim Exp As Exception = Nothing

        strCurSubmitter = ""
        CurCarrier = Nothing
        strDateTime = ""
        strRejectReason = ""

        ' The ISA header is read by character position up to index 106, so anything shorter than
        ' 107 characters cannot hold one.
        If strData.Length < 107 Then
            strRejectReason = "Not a Valid File"
            Return FileValidationResults.Failed
        Else
            strCurSubmitter = ""

            '*********************************************************************************************************
            '               Validate File by File Type
            If (MX_FILE.IsValidOutboundFileType(ftFileType) = False) Then
                strRejectReason = "Not a Valid Outbound File"
                Return FileValidationResults.Failed
            Else
                Dim intMaxFileSize As Integer
                ' 837 files are limited by the X12 upload size, and 270 and 276 files by the data
                ' transfer size. Both limits are taken in bytes from the settings loaded by
                ' CheckAccountSettings and compared here with the string's character count.
                If ftFileType = MX_FILE.FILE_TYPE_837 Then
                    intMaxFileSize = FileUploadSizeSettings.X12Size(FileUploadSizeSettings.SizeTypes.Byte)
                Else
                    intMaxFileSize = FileUploadSizeSettings.DataTransferSize(FileUploadSizeSettings.SizeTypes.Byte)
                End If
                If strData.Length > intMaxFileSize Then
                    strRejectReason = "File Size Exceeds Your Account Limit"
                    Return FileValidationResults.Failed
                End If
            End If

            ' Also fills the submitter, date and any reject reason; the payer ID output is
            ' discarded.
            CurCarrier = GetCarrierSubmitterInfoFromOutboundFile(strData, ftFileType, strCurSubmitter, Nothing, strDateTime, strRejectReason)


            '*********************************************************************************************************
            If CurCarrier Is Nothing Then
                If strRejectReason Is Nothing OrElse strRejectReason = "" Then
                    strRejectReason = "Invalid Carrier"
                End If
                ' When no carrier matches, a reason already set by the header parsing, such as a
                ' version mismatch, is kept rather than replaced by the generic one.
                Return FileValidationResults.Failed
            End If
            '********************************************************************************************************
            'Check Submitter
            If strCurSubmitter = "" Then
                'This check is only possible when the Scrubber supports this carrier
                If String.IsNullOrWhiteSpace(strRejectReason) Then strRejectReason = "Missing Submitter"
                Return FileValidationResults.Failed
            ElseIf (strCurSubmitter <> "" AndAlso CurCarrier.Enabled = False) Then
                strRejectReason = "Invalid Submitter"
                Return FileValidationResults.Failed
            ElseIf Not CheckSubmitter(strCurSubmitter, CurCarrier, strResult) Then
                'Invalid Submitter
                strRejectReason = strResult
                Return FileValidationResults.Failed
            End If


            '*********************************************************************************************************

            Dim scrTest As Scrubber = New Scrubber(CurCarrier, intRetVendorID)
            ' The scrubber runs only once the carrier and submitter have passed.
            ' SuccessWithWarnings counts as success but leaves the warning text in
            ' strRejectReason, so a file that will be sent can still show a message. Any other
            ' result fails with the scrubber's message, if it gave one.
            Select Case scrTest.ScrubFile(strData, ftFileType, Exp)
                Case Scrubber.SCRUB_RESULTS.Success
                    strRejectReason = ""
                    Return FileValidationResults.Success
                Case Scrubber.SCRUB_RESULTS.SuccessWithWarnings
                    If Exp IsNot Nothing Then strRejectReason = Exp.Message
                    Return FileValidationResults.Success
                Case Else
                    If Exp IsNot Nothing Then strRejectReason = Exp.Message
                    Return FileValidationResults.Failed
            End Select
        End If
    End Function

    ''' <summary>
    ''' Applies the account rules for a submitter on a carrier. Under SoftwareTypes.MCE the number
    ''' is first translated through Settings.MCESubmitters, as WrapTheFile does before sending. The
    ''' entry whose CarrierID equals the carrier's ID is chosen (the last one if several match), and
    ''' it must be active and enabled. For partner submitters, Status 2, 3 and 4 are refused with
    ''' their own messages, and any other status passes.
    ''' </summary>
    Private Shared Function CheckSubmitter(strSubmitterNumber As String, CurCarrier As CarrierItem, ByRef strResponse As String) As Boolean
        Dim aItem As SubmitterItem = Nothing
        If Trim(strSubmitterNumber) = "" Then
            strResponse = "Missing Submitter"
            Return False
        End If

        If Settings.SoftwareType = SoftwareTypes.MCE AndAlso Settings.MCESubmitters IsNot Nothing AndAlso Settings.MCESubmitters.ContainsKey(strSubmitterNumber) Then
            strSubmitterNumber = Settings.MCESubmitters(strSubmitterNumber).NGSNumber
        End If

        Dim aItems As List(Of SubmitterItem) = GetSubmitterItems(strSubmitterNumber)

        If aItems Is Nothing OrElse aItems.Count < 1 Then
            'Submitter not on list
            strResponse = "Submitter " & strSubmitterNumber & " is not setup for MedXpress. Please contact your vendor or MedXpress support to setup this submitter."
            Return False
        End If

        For i As Integer = 0 To aItems.Count - 1
            If CurCarrier.ID = aItems.Item(i).CarrierID Then
                aItem = aItems.Item(i)
            End If
        Next

        If aItem Is Nothing Then
            'Submitter not on list
            strResponse = "Submitter " & strSubmitterNumber & " is not setup for MedXpress. Please contact your vendor or MedXpress support to setup this submitter."
            Return False
        ElseIf CurCarrier.ID <> aItem.CarrierID Then
            strResponse = "Invalid Carrier for this submitter"
            Return False
        ElseIf Not aItem.Active Then
            'submitter not active
            strResponse = "Submitter " & strSubmitterNumber & " is inactive. Please contact your vendor or MedXpress support to activate this submitter."
            Return False
        ElseIf Not aItem.enabled Then
            'submitter not enabled
            If (CurCarrier.FileVersions And FileVersions.AccountAdminFee) = FileVersions.AccountAdminFee Then
                ' When the carrier's FileVersions include AccountAdminFee, a disabled submitter is
                ' explained as an open balance; otherwise the message depends on whether the
                ' submitter has a PartnerID.
                strResponse = "Submitter " & strSubmitterNumber & " is disabled due to open balance on account.  Click the 'Manage Account Online' link to view your account status and pay your balance."
            Else
                If aItem.PartnerID < 1 Then
                    strResponse = "Submitter " & strSubmitterNumber & " is disabled due to invalid password.  Contact your carrier to reset your password.  If you have already reset your password, enter the correct password in the password management screen."
                Else
                    strResponse = "Submitter " & strSubmitterNumber & " is disabled.  Contact support for more infortion."
                End If
            End If
            Return False
        ElseIf aItem.PartnerID > 0 Then
            Select Case aItem.Status
                Case 2
                    strResponse = "Submitter " & strSubmitterNumber & " is disabled due to invalid password. View the submitter information screen for more information."
                    Return False
                Case 3
                    strResponse = "Submitter " & strSubmitterNumber & " has a password reset pending.  If successful, the submitter will become active.  This may take up to 24 hours."
                    Return False
                Case 4
                    strResponse = "Submitter " & strSubmitterNumber & " is disabled due to invalid password.  The password previously supplied did not work. View the submitter information screen for more information."
                    Return False
            End Select
        End If

        Return True
    End Function

    ''' <summary>
    ''' For each file, wraps a copy into the SENDING folder and uploads that copy. On success the
    ''' file is counted and, when DeleteFiles is on, the original is moved into a SENT folder.
    ''' Errors are appended to strResponse and the loop goes on. Progress is raised after each file
    ''' on a 0 to 100 scale: with 4 files, finishing index 1 reports 100 / 4 * 2 = 50.
    ''' </summary>
    Public Shared Function UploadFiles(txFiles As List(Of MX_FILE), ByRef strResponse As String) As Integer
        Dim intCount As Integer
        Dim strNewPath As String
        Dim strResult As String = ""

        If txFiles.Count > 0 Then
            RaiseEvent UploadStatus(0, 0, 100)
            For intIndex As Integer = 0 To txFiles.Count - 1
                strNewPath = ""
                strResult = ""

                'Need To Upload
                If Trim(txFiles(intIndex).Name).Length > 0 Then
                    ' Files whose name is blank are skipped without a progress event and without
                    ' being counted, so SendClaimFiles reports them as failures.
                    Dim blnSendSuccessful As Boolean = False
                    ' A file that cannot be wrapped is never uploaded, but it still moves the
                    ' progress bar forward.
                    If WrapTheFile(txFiles(intIndex).FullPath, strNewPath, strResult) <> Results.Success Then
                        strResponse &= strResult & vbNewLine
                        RaiseEvent UploadStatus(intIndex, CInt(100.0F / txFiles.Count * (intIndex + 1)), 100)
                        Continue For
                    End If
                    If SendFile(Settings.AccountName.Decrypted, Settings.AccountSerial.Decrypted, strNewPath, intIndex, txFiles.Count, strResult) = Results.Success Then
                        blnSendSuccessful = True
                    Else
                        strResponse &= strResult
                    End If
                    Try
                        If blnSendSuccessful Then
                            intCount += 1
                            If Settings.DeleteFiles Then
                                Dim strDir As String
                                If Settings.UseAdvancedFolderSettings Then
                                    ' In advanced mode SENT goes under the file's expected claim
                                    ' path when that folder still exists, otherwise under the
                                    ' file's own folder. Example: 'D:\Out\Batch\a.837' with
                                    ' expected path 'D:\Out\' moves to 'D:\Out\SENT\a.837', not
                                    ' into the Batch folder.
                                    If String.IsNullOrEmpty(txFiles(intIndex).ExpectedPath) OrElse Not IO.Directory.Exists(txFiles(intIndex).ExpectedPath) Then
                                        strDir = IO.Path.GetDirectoryName(txFiles(intIndex).FullPath)
                                    Else
                                        strDir = txFiles(intIndex).ExpectedPath
                                    End If
                                    If strDir.EndsWith("\") = False Then
                                        strDir &= "\"
                                    End If
                                    strDir &= "SENT\"
                                Else
                                    strDir = Settings.ClaimsPath & "SENT\"
                                End If
                                If Not IO.Directory.Exists(strDir) Then IO.Directory.CreateDirectory(strDir)
                                ' An error while moving is swallowed below; the file has already
                                ' been counted as sent.
                                FileUtil.MoveFile(txFiles(intIndex).FullPath, strDir & IO.Path.GetFileName(txFiles(intIndex).Name), False, False)
                                ' Stamping the moved file with the current time makes
                                ' PurgeArchivedFiles count its age from the send, not from when
                                ' the claim was written.
                                IO.File.SetLastWriteTime(strDir & IO.Path.GetFileName(txFiles(intIndex).Name), Now)
                            End If
                        End If
                    Catch
                    End Try
                    RaiseEvent UploadStatus(intIndex, CInt(100.0F / txFiles.Count * (intIndex + 1)), 100)
                End If
            Next
        End If
        Return intCount
    End Function

    ''' <summary>
    ''' Reloads the submitter list before the password window so it shows current server data, and
    ''' again afterwards so later validation sees any change made there. Returns the window's own
    ''' result.
    ''' </summary>
    Friend Shared Function CheckPasswords(owner As Form) As Boolean
        GetSubmitterList(True)
        Dim blnNewSubmitter = frmPasswords.ShowPasswords(owner)
        GetSubmitterList(True)
        Return blnNewSubmitter
    End Function

    ''' <summary>
    ''' Uploads one wrapped file and reports progress through UploadFileTransferProgress. The
    ''' wrapped copy is deleted after the upload whether it worked or not; the original claim file
    ''' is not touched here. Success is decided only by the response text: one starting with 'ERR|',
    ''' in any letter case, means Failed.
    ''' </summary>
    Private Shared Function SendFile(ByVal strAccountName As String, ByVal strAccountSerial As String, ByVal strFile As String, intIndex As Integer, intCount As Integer, ByRef strResponse As String) As Results
        Dim fTransferFile As FileTransfer
        ' A path that is not rooted is treated as relative to the claims folder.
        If Not IO.Path.IsPathRooted(strFile) Then
            strFile = Settings.ClaimsPath & strFile
        End If

        If Not IO.File.Exists(strFile) Then
            strResponse = "LOCAL FILE DOES NOT EXIST"
            Return Results.LocalFileNotFound
        End If
        fTransferFile = New FileTransfer(strAccountName, strAccountSerial)
        AddHandler fTransferFile.Progress, AddressOf UploadFileTransferProgress
        fTransferFile.UploadFile(strFile, intIndex, intCount, strResponse)
        IO.File.Delete(strFile)
        If strResponse.ToUpper().StartsWith("ERR|") Then
            Return Results.Failed
        End If
        Return Results.Success
    End Function

    ''' <summary>
    ''' True when any loaded submitter is disabled, or is a partner submitter whose Status is above
    ''' 1, which covers the statuses CheckSubmitter refuses.
    ''' </summary>
    Friend Shared Function CheckForDisabledSubmitters() As Boolean
        Return g_SubmitterList.Any(Function(x) Not x.Enabled OrElse (x.PartnerID > 0 AndAlso x.Status > 1))
    End Function

#End Region

#Region " Get Files "

    ''' <summary>
    ''' Gets the list, downloads the remote entries, and counts the files now available, whether
    ''' downloaded or already local. An empty list returns Success and leaves intFileCnt at its
    ''' incoming value.
    ''' </summary>
    Private Shared Function GetReports(ByRef lstDLFiles As List(Of MX_FILE), ByRef intFileCnt As Integer, ByRef strResponse As String) As Results
        Dim rslt As Results = GetDownloadList(lstDLFiles, strResponse)
        If rslt <> Results.Success Then
            Return rslt
        End If
        If lstDLFiles.Count <= 0 Then
            Return rslt
        End If
        rslt = DownloadFiles(lstDLFiles.ToArray())
        If rslt <> Results.Success Then
            Return rslt
        End If
        intFileCnt = lstDLFiles.Where(Function(x) x.Successful OrElse x.IsLocal).Count()
        Return Results.Success
    End Function

#Region "Get files from WebServices"

    ''' <summary>
    ''' Lists reports to fetch. The server list comes first, skipped while maintenance is active,
    ''' followed by every file already waiting in the account's RECEIVED folder, so files left by an
    ''' earlier run are still processed. The result is always Success; a service error shows only in
    ''' strResponse or as an exception. The two kinds of entry are built with a different third
    ''' constructor argument.
    ''' </summary>
    Public Shared Function GetDownloadList(ByRef lstDLList As List(Of MX_FILE), ByRef strResponse As String) As Results
        If Not (Settings.MaintenanceSettings.Active) Then
            Dim objFileObject As New WebMedXpressV2.MedXpressV2

            ' With the debug flag on, the call goes to a local web service address instead.
            If GlobalSettings.DebugFlag Then
                objFileObject.Url = "http://localhost/Client/WebServices/MedXpressV2.asmx"
            End If

            Dim FileListArray As WebMedXpressV2.FileListItem() = New WebMedXpressV2.FileListItem(-1) {}
            Dim strMedAccount As String
            Dim strMedSerial As String

            ' Account name and serial are encrypted with AES256 for the WebMedXpressV2 service,
            ' unlike the JSON requests elsewhere, which go through
            ' WebServiceUtility.EncryptString.
            Using Rij As New Encryption.Legacy.AES256("<ENCRYPTION_KEY>")
                strMedAccount = Rij.EncryptData(Settings.AccountName.Decrypted, "")
                strMedSerial = Rij.EncryptData(Settings.AccountSerial.Decrypted, "")
                ' FileTypes are flags, so X12 Or Lab asks for both kinds in one call.
                objFileObject.GetDownloadList(strMedAccount, strMedSerial, WebMedXpressV2.FileTypes.X12 Or WebMedXpressV2.FileTypes.Lab, FileListArray, strResponse)
            End Using

            For i As Integer = 0 To FileListArray.Length - 1
                lstDLList.Add(New MX_FILE(FileListArray(i).FileName, True, False))
            Next
        End If

        Dim aFiles() As String
        Using isMX As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.Shared)
            aFiles = isMX.GetFiles(CurrentAccount.Path & "RECEIVED\", "*.*", IO.SearchOption.TopDirectoryOnly)
        End Using

        If aFiles.Length > 0 Then
            For i As Integer = 0 To aFiles.Length - 1
                lstDLList.Add(New MX_FILE(aFiles(i), True, True))
            Next
        End If


        Return Results.Success
    End Function

#End Region

    Public Shared Function GetOldDownloads(ByRef strDLList() As String) As Results
        ' A PurgeFileDownload of zero or less keeps every file in OLD; the listing is re-read only
        ' when something was deleted.
        Dim intPurge = Settings.PurgeFileDownload
        Using isStore As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.Shared)
            isStore.CreateDirectory(CurrentAccount.Path & "OLD\")
            strDLList = isStore.GetFiles(CurrentAccount.Path & "OLD\", "*", IO.SearchOption.TopDirectoryOnly)
            If intPurge > 0 Then
                Dim blnDeleteFiles As Boolean = False
                For i As Integer = 0 To strDLList.Length - 1
                    ' A file is deleted once its write time plus PurgeFileDownload days falls
                    ' before today's midnight. For example, with 30 days, a file written 31
                    ' days ago is removed. The listed names are store paths, so the file is
                    ' read under the store's root folder.
                    If IO.File.GetLastWriteTime(isStore.RootDirectory.Trim("\"c) & strDLList(i)).AddDays(intPurge) < Now.Date Then
                        isStore.DeleteFile(strDLList(i))
                        blnDeleteFiles = True
                    End If
                Next
                If blnDeleteFiles Then
                    strDLList = isStore.GetFiles(CurrentAccount.Path & "OLD\", "*", IO.SearchOption.TopDirectoryOnly)
                End If
            End If
        End Using
        Return Results.Success
    End Function

    ''' <summary>
    ''' Deletes old files from the SENT folder under each claim path. Nothing happens unless
    ''' PurgeArchive is on and PurgeArchiveTime is above zero. A file is deleted once its write time
    ''' plus that many days falls before today's midnight: with 7 days, a file written 8 days ago
    ''' goes, and one written 7 days ago at 10:00 stays until tomorrow. An error on one file is
    ''' ignored and the rest are still checked.
    ''' </summary>
    Public Shared Sub PurgeArchivedFiles()
        Dim aArchive As New List(Of String)
        Dim aFiles As String()
        If Not Settings.PurgeArchive Then Exit Sub
        Dim intPurge = Settings.PurgeArchiveTime
        If intPurge <= 0 Then Exit Sub
        If Settings.UseAdvancedFolderSettings Then
            aArchive = g_psPathSettings.ClaimPaths.Select(Function(x) x.Path).ToList()
        Else
            aArchive.Add(Settings.ClaimsPath)
        End If
        For i As Integer = 0 To aArchive.Count - 1
            ' The trailing separator is added to the list entry itself, so the SENT path below is
            ' built correctly.
            If Not aArchive(i).EndsWith("\") Then aArchive(i) &= "\"
            If System.IO.Directory.Exists(aArchive(i) & "SENT\") Then
                aFiles = System.IO.Directory.GetFiles(aArchive(i) & "SENT\", "*", System.IO.SearchOption.TopDirectoryOnly)
                For x As Integer = 0 To aFiles.Length - 1
                    Try
                        If IO.File.GetLastWriteTime(aFiles(x)).AddDays(intPurge) < Now.Date Then
                            FileUtil.DeleteFile(aFiles(x), False)
                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the named files from OLD back into RECEIVED, overwriting, so the next
    ''' ProcessReportFiles run files them again. Names no longer in OLD are skipped without notice,
    ''' and the result is always Success.
    ''' </summary>
    Public Shared Function ConfirmOldDownloads(aFiles() As MX_FILE) As Results
        Using isStore As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.Shared)
            For i As Integer = 0 To aFiles.Length - 1
                If isStore.FileExists(CurrentAccount.Path & "OLD\" & aFiles(i).Name) Then
                    isStore.CopyFile(CurrentAccount.Path & "OLD\" & aFiles(i).Name, CurrentAccount.Path & "RECEIVED\" & aFiles(i).Name, True)
                End If
            Next
        End Using
        Return Results.Success
    End Function

#Region "Download From webservice"
    ''' <summary>
    ''' Downloads each remote file in turn and records the outcome in the item's Successful and
    ''' Status, which GetReportFiles reads. Local items are only reported as done. The function
    ''' always returns Success, so per-file failures must be read from the items.
    ''' </summary>
    Private Shared Function DownloadFiles(aFiles() As MX_FILE) As Results
        Dim rslt As Results
        Dim strResp As String
        Dim intIndex As Integer

        For intIndex = 0 To aFiles.Length - 1
            RaiseEvent DownloadStatus(intIndex, 0, aFiles.Length)
            strResp = ""
            If aFiles(intIndex).IsLocal Then
                RaiseEvent DownloadStatus(intIndex, 100, aFiles.Length)
                Continue For
            End If
            ' HL7 2.x files are requested as Lab files, and every other type as X12.
            If aFiles(intIndex).FileType = MX_FILE.FILE_TYPE_HL7_2XX Then
                rslt = GetFile(Settings.AccountName.Decrypted, Settings.AccountSerial.Decrypted, aFiles(intIndex).Name, WebMedXpressV2.FileTypes.Lab, intIndex, aFiles.Length, strResp)
            Else
                rslt = GetFile(Settings.AccountName.Decrypted, Settings.AccountSerial.Decrypted, aFiles(intIndex).Name, WebMedXpressV2.FileTypes.X12, intIndex, aFiles.Length, strResp)
            End If
            If rslt = Results.Success Then
                aFiles(intIndex).Successful = True
                aFiles(intIndex).Status = ""
            Else
                aFiles(intIndex).Successful = False
                aFiles(intIndex).Status = strResp
            End If
        Next

        Return Results.Success

    End Function
    ''' <summary>
    ''' Streams one report into the account's RECEIVED folder in the shared store, then copies it
    ''' into OLD as the backup that GetOldDownloads lists. A response starting with 'ERR|' or a
    ''' failed copy returns Failed; an exception returns Failed with its message in strResponse.
    ''' </summary>
    Private Shared Function GetFile(strAccountName As String, strAccountSerial As String, strFileName As String, FileType As WebMedXpressV2.FileTypes, intIndex As Integer, intCount As Integer, ByRef strResponse As String) As Results
        Try
            Dim fTransferFile As New FileTransfer(strAccountName, strAccountSerial)
            AddHandler fTransferFile.Progress, AddressOf DownloadFileTransferProgress
            ' FileUtil shortens the store name before use, and that same shortened name is what
            ' gets copied to OLD.
            Dim strTempFileName As String = FileUtil.ShortenIsolatedStorageFileName(CurrentAccount.Path & "RECEIVED\" & strFileName)

            Using Store As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.Shared)
                Using blockStream As IO.IsolatedStorage.IsolatedStorageFileStream = Store.GetStream(strTempFileName, IO.FileMode.Create)

                    fTransferFile.DownloadFile(blockStream, strFileName, FileType, intIndex, intCount, strResponse)
                End Using
            End Using
            ' The progress handler is detached once the stream has been closed.
            RemoveHandler fTransferFile.Progress, AddressOf DownloadFileTransferProgress
            If strResponse.ToUpper().StartsWith("ERR|") Then
                Return Results.Failed
            End If
            'Copy File from Received to Old Folder
            If Not FileUtil.CopyFile(strTempFileName, CurrentAccount.Path & "OLD\", True, True, False) Then
                Return Results.Failed
            End If
            Return Results.Success
        Catch ex As Exception
            strResponse = ex.Message
            Return Results.Failed
        End Try
    End Function
#End Region

#Region "Process Files"
    ''' <summary>
    ''' Picks the folder a report is written to. Simple mode always uses ReportsPath. In advanced
    ''' mode the submitter's group is used, or the default group when that lookup throws. Within the
    ''' group, the folder for the file type is used, else the group's default folder, else the
    ''' default group's default folder.
    ''' </summary>
    Private Shared Function GetReportDestinationPath(strSubmitter As String, strFileType As String) As String
        If Not Settings.UseAdvancedFolderSettings Then
            Return Settings.ReportsPath
        End If
        With g_psPathSettings
            Dim rpgCur As ReportPathsGroup

            Try
                rpgCur = .GetReportPathsGroups().Item(strSubmitter)
            Catch
                rpgCur = .DefaultReportPathsGroup
            End Try

            Try
                Return rpgCur.ReportPaths.Item(strFileType).Path
            Catch ex1 As Exception
                Try

                    Return rpgCur.DefaultReportPath.Path
                Catch
                    Return .DefaultReportPathsGroup.DefaultReportPath.Path
                End Try
            End Try


        End With

    End Function
    ''' <summary>
    ''' Files every report waiting in RECEIVED. Each file must be, or decrypt to, text starting with
    ''' the 'ICSS' wrapper line, and its header must name this account and serial. The body lines
    ''' between the wrapper header and footer are written to the report folder under a name built
    ''' from the settings. The store copy is then deleted, and rejected 997 or 999 acknowledgements
    ''' may be printed. A problem with one file is logged and added to strResponse, and the loop
    ''' continues.
    ''' </summary>
    Public Shared Sub ProcessReportFiles(strAcct As String, strAccountSerial As String, ByRef strResponse As String)
        Dim strData As String = ""
        Dim aData() As String = {}
        Dim aIsa() As String = {}

        Dim sbData As System.Text.StringBuilder
        Dim CurFileType As String
        Dim strCurrentSubmitter As String
        Dim RecFileVersion As FileVersions = FileVersions.None
        Dim strCarrierName As String = ""
        Dim newFilePath As String = ""
        Dim strMaxName As String = ""
        Dim counter As Integer
        Dim strGSNumber As String
        Dim strReportPath As String
        Dim cNum As String
        Using Store As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.Shared)
            For Each strFileName As String In Store.GetFiles(CurrentAccount.Path & "RECEIVED\")
                Try
                    strCarrierName = ""
                    strMaxName = ""
                    newFilePath = ""
                    strCurrentSubmitter = ""
                    cNum = ""
                    strGSNumber = ""
                    Using txReader As IO.StreamReader = Store.GetStreamReader(strFileName)
                        strData = txReader.ReadToEnd()
                    End Using
                    ' A file that is not plain text is decrypted with the account serial. If it
                    ' still lacks the wrapper it is moved to UNEXPECTED. A decrypted file is
                    ' written back in plain form, so it need not be decrypted again if it stays in
                    ' RECEIVED.
                    If Not strData.StartsWith("ICSS") Then
                        strData = LANTAVIASecurity.DecryptInfo(strData, strAccountSerial)
                        If Not strData.StartsWith("ICSS") Then
                            AppUtil.WriteLog("Unexpected file downloaded. " & IO.Path.GetFileName(strFileName))

                            strResponse &= "File Error (" & IO.Path.GetFileName(strFileName) & "): Unexpected file" & vbNewLine
                            Try
                                If Not Store.DirectoryExists(CurrentAccount.Path & "UNEXPECTED\") Then
                                    Store.CreateDirectory(CurrentAccount.Path & "UNEXPECTED\")
                                End If
                                Store.MoveFile(strFileName, CurrentAccount.Path & "UNEXPECTED\" & IO.Path.GetFileName(strFileName), True)
                            Catch ex As Exception
                            End Try
                            Continue For
                        End If
                        Using txWriter As IO.StreamWriter = Store.GetStreamWriter(strFileName, False)
                            txWriter.Write(strData)
                        End Using
                    End If
                Catch ex As Exception
                    AppUtil.WriteLog("Error Processing Report File - " & strFileName & " - " & ex.ToString)
                    AppUtil.WriteError("ProcessReportFiles - " & strFileName & " - " & ex.ToString)
                    strResponse &= "File Error (" & strFileName & "):" & vbNewLine & ex.Message
                    Continue For
                End Try

                ' Trailing line breaks are removed so the split does not end in empty lines. At
                ' least three lines are needed: the wrapper header, one or more body lines, and
                ' the footer.
                strData = StripTrailingCRLF(strData)
                aData = Split(strData, vbNewLine)
                If aData.Length < 3 Then
                    AppUtil.WriteLog("Unexpected file downloaded. " & IO.Path.GetFileName(strFileName))
                    Try
                        Store.MoveFile(strFileName, CurrentAccount.Path & "UNEXPECTED\" & IO.Path.GetFileName(strFileName), True)
                        Continue For
                    Catch ex As Exception
                    End Try
                    Continue For
                End If
                ' The header is split on '*' using the field positions WrapTheFile writes for
                ' outbound files: 4 is the account name, 5 the serial, 6 the carrier code.
                aIsa = Split(aData(0), "*")

                If Not aIsa(0) = "ICSS" Then
                    AppUtil.WriteLog("Unexpected file downloaded. " & IO.Path.GetFileName(strFileName))
                    Try
                        Store.MoveFile(strFileName, CurrentAccount.Path & "UNEXPECTED\" & IO.Path.GetFileName(strFileName), True)
                        Continue For
                    Catch ex As Exception
                    End Try
                    Continue For
                End If
                ' A report for another account or serial is deleted rather than filed.
                If aIsa(5) <> strAccountSerial OrElse aIsa(4) <> strAcct Then
                    FileUtil.DeleteFile(strFileName, False)
                Else
                    ' The carrier code is padded to three digits: field '7' gives '007', and a
                    ' non-numeric field gives '000'.
                    cNum = Format(CInt(Val(aIsa(6))), "000")
                    strGSNumber = aIsa(10)
                    CurFileType = MX_FILE.GetTypeFromFileData(strData, RecFileVersion)
                    ' Reports with no recognised file version are filed under the submitter name
                    ' 'DEFAULT', which GetReportDestinationPath looks up like any other group name
                    ' before falling back to the default group.
                    If RecFileVersion = FileVersions.None Then
                        strCurrentSubmitter = "DEFAULT"
                    Else
                        strCurrentSubmitter = GetSubmitterFromInboundISA(strData)
                    End If

                    ' The carrier text for the name becomes '.007' with AppendCarrierAsSuffix and
                    ' '007.' otherwise; none is used when the original file name is kept.
                    If cNum <> "" AndAlso Not Settings.KeepOriginalFileName Then
                        If Settings.AppendCarrierAsSuffix Then
                            strCarrierName = "." & cNum
                        Else
                            strCarrierName = cNum & "."
                        End If
                    End If

                    If Settings.KeepOriginalFileName Then
                        ' Field 15 may hold a path, so only the part after the last '\' or '/' is
                        ' kept. A result made only of spaces and dots is discarded, and the
                        ' received name is used instead.
                        strMaxName = aIsa(15)
                        strMaxName = strMaxName.Substring(strMaxName.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
                        If strMaxName.Trim(" "c, "."c) = "" Then strMaxName = ""
                    End If

                    If strMaxName = "" Then strMaxName = IO.Path.GetFileName(strFileName)
                    '000.20151218130347.SM2011073000002.MEDDATA.203131.D.P.STU
                    If Not Settings.PreFixCarrierCodeAndTxt AndAlso Not Settings.KeepOriginalFileName Then
                        ' Unless the carrier code is added alone or the original name is kept,
                        ' header fields 13 and 10 follow the code. Example: code '007.' with those
                        ' fields 'A' and 'B' gives the prefix '007.A.B.'.
                        strCarrierName = strCarrierName & aIsa(13) & "."
                        strCarrierName = strCarrierName & strGSNumber & "."
                    End If

                    strReportPath = GetReportDestinationPath(strCurrentSubmitter, CurFileType)
                    Try
                        If Not IO.Directory.Exists(strReportPath) Then IO.Directory.CreateDirectory(strReportPath)
                        ' With both PreFixCarrierCodeAndTxt and AppendCarrierAsSuffix the code
                        ' goes before the extension, so 'RPT.277' becomes 'RPT.007.277'. In every
                        ' other case the carrier text is put in front of the name. FileUtil then
                        ' shortens the result to fit a standard path.
                        If Settings.PreFixCarrierCodeAndTxt AndAlso Settings.AppendCarrierAsSuffix Then
                            newFilePath = IO.Path.GetFileNameWithoutExtension(strMaxName) & strCarrierName & IO.Path.GetExtension(strMaxName)
                        Else
                            newFilePath = strCarrierName & strMaxName
                        End If
                        strMaxName = IO.Path.GetFileName(FileUtil.ShortenStandardFileName(strReportPath & newFilePath))
                        newFilePath = strMaxName
                        counter = 0
                        '20151218130347.2011073000002.MEDDATA_DENTAL_NETWORK.46-1023861878.SCT.P.STU (DelimX+CheckDigit).277
                        While IO.File.Exists(strReportPath & newFilePath)
                            counter = counter + 1
                            If Settings.PreFixCarrierCodeAndTxt AndAlso Settings.AppendCarrierAsSuffix Then
                                newFilePath = IO.Path.GetFileNameWithoutExtension(strMaxName) & strCarrierName & "(" & counter.ToString() & ")" & IO.Path.GetExtension(strMaxName)
                            Else
                                newFilePath = strCarrierName & IO.Path.GetFileNameWithoutExtension(strMaxName) & "(" & counter.ToString() & ")" & IO.Path.GetExtension(strMaxName)
                            End If
                        End While

                        strMaxName = IO.Path.GetFileName(newFilePath)

                        sbData = New System.Text.StringBuilder()
                        For i As Integer = 1 To aData.Length - 2
                            sbData.Append(aData(i))
                            sbData.Append(vbNewLine)
                        Next
                        strMaxName = FileUtil.ShortenStandardFileName(strReportPath & strMaxName)
                        FileUtil.WriteFile(strMaxName, sbData.ToString(), True)

                        Try
                            ' The store copy is removed only after the report is written. If the
                            ' removal fails, the file stays in RECEIVED and is processed again on
                            ' the next run.
                            Store.DeleteFile(strFileName)
                        Catch ex As Exception
                        End Try

                        ' A 999 or 997 whose AK5 or AK9 shows a rejection is printed when
                        ' Print999Rejections is on. A 999 uses its own report layout; a 997 is
                        ' printed as numbered raw segments under an explanatory header.
                        If CurFileType = MX_FILE.FILE_TYPE_999 Then
                            If Not Scrub997(sbData.ToString()) Then
                                If Settings.Print999Rejections Then Print999(sbData.ToString())
                            End If
                        ElseIf CurFileType = MX_FILE.FILE_TYPE_997 Then
                            If Not Scrub997(sbData.ToString()) Then
                                If Settings.Print999Rejections Then
                                    Dim Header As String = "This file shows that one or more of your claims for a transmitted claim file was rejected.  Please review the file and correct the errors.  If you do not understand the contents of this file, please contact your vendor.  If you do not wish to see this report, clear the MedXpress option labeled 'Automatically Print Rejected 997 Reports.'"
                                    PrintData(strMaxName, sbData.ToString(), Header)
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        AppUtil.WriteLog("Error Processing Report File - " & strFileName & " - " & ex.ToString)
                        AppUtil.WriteError("ProcessReportFiles - " & strFileName & " - " & ex.ToString)
                        strResponse &= "File Error (" & strFileName & "):" & vbNewLine & ex.Message
                    End Try

                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Removes characters from the end for as long as the last one is a line feed or carriage
    ''' return; 'ABC' followed by CR LF CR LF becomes 'ABC'.
    ''' </summary>
    Private Shared Function StripTrailingCRLF(strData As String) As String
        If strData.Length > 0 Then
            While strData.LastIndexOf(vbLf) = strData.Length - 1 OrElse strData.LastIndexOf(vbCr) = strData.Length - 1
                strData = Mid(strData, 1, strData.Length - 1)
            End While
        End If
        Return strData
    End Function

    ''' <summary>
    ''' Prints raw X12 as numbered segments. Line breaks are removed, the data is split on '~', and
    ''' every piece except the last gets a three-digit number. Example: 'ISA*..~GS*..~' splits into
    ''' 'ISA*..', 'GS*..' and an empty last piece, printing '001:    ISA*..~' and '002:    GS*..~'.
    ''' The header text, if given, follows the file name.
    ''' </summary>
    Private Shared Sub PrintData(strFileName As String, strData As String, Optional strHeaderText As String = "")
        Dim aLines As String()
        aLines = New String() {}

        strData = strData.Replace(vbLf, "").Replace(vbCr, "")

        aLines = Split(strData, "~")

        strData = strFileName & vbNewLine & vbNewLine
        If strHeaderText <> "" Then strData &= strHeaderText & vbNewLine & vbNewLine
        strData &= "Line #    Content" & vbNewLine
        For i As Integer = 0 To aLines.Length - 2
            aLines(i) = Format(i + 1, "000") & ":    " & aLines(i)
        Next
        strData &= Join(aLines, "~" & vbNewLine)

        Dim tx As PrintPlain = New PrintPlain(strData, True, "", True)
        tx.Document.Print()
    End Sub

    ''' <summary>
    ''' Parses the data as a 999 acknowledgement and prints it. Any parsing or printing error is
    ''' ignored, so a bad acknowledgement does not stop report processing.
    ''' </summary>
    Private Shared Sub Print999(strData As String)
        Try
            Dim a999 As New Acknowledgement999(strData)

            Dim x As New Print999(a999, True)
            x.Document.Print()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns False when any AK5 or AK9 segment's first element is not 'A', meaning some part of
    ''' the acknowledged file was not accepted, and True otherwise. Example: 'AK9*R*1*1*0' makes it
    ''' False. Delimiters come from the ISA header when present, else '*' and '~'. An exception part
    ''' way leaves the result found up to that point.
    ''' </summary>
    Private Shared Function Scrub997(strData997 As String) As Boolean
        Dim blnReturn As Boolean = True
        Dim aLines As String()
        Dim Segs As String()
        Dim DataDelimiter As String = "*"
        Dim NewLine As String = "~"
        Try

            strData997 = Replace(strData997, vbCr, "", 1)
            strData997 = Replace(strData997, vbLf, "", 1)
            If strData997.StartsWith("ISA") Then
                ' The ISA header is fixed width, so the element separator is always at index 3 and
                ' the segment terminator at index 105.
                DataDelimiter = strData997.Substring(3, 1)
                NewLine = strData997.Substring(105, 1)
            End If

            aLines = Split(strData997, NewLine)
            If aLines.Length > 0 Then
                For i As Integer = 0 To aLines.Length - 1
                    Segs = Split(aLines(i), DataDelimiter)
                    If Segs.Length > 0 Then
                        If (Segs(0) = "AK5") Or (Segs(0) = "AK9") Then
                            If Not Segs(1) = "A" Then
                                blnReturn = False
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        Return blnReturn
    End Function
#End Region

#End Region

#Region " Carrier Library Functions "

    ''' <summary>
    ''' Loads the carrier list the first time it is needed and returns the first carrier with this
    ''' code. Returns Nothing when there is none or the list could not be loaded.
    ''' </summary>
    Public Shared Function GetCarrierFromCode(intCode As Integer) As CarrierItem
        If g_lstCarriers.Count < 1 Then
            LoadCarrierLibrary()
        End If
        Try
            For Each CarrierItem As CarrierItem In g_lstCarriers
                If CarrierItem.Code = intCode Then Return CarrierItem
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Asks the server for the carrier list and rebuilds g_lstCarriers from the JSON array it
    ''' returns. An unsuccessful reply leaves the existing list untouched. Any exception is
    ''' swallowed, and one raised after the Clear leaves only the carriers added before it. An empty
    ''' list makes each lookup below call this again.
    ''' </summary>
    Friend Shared Sub LoadCarrierLibrary()
        Dim objCarrierList As WebServiceResult
        Dim objCarrier As CarrierItem
        Dim strMedAccount As String = ""

        Dim objJArray As List(Of JObject)
        Try
            strMedAccount = JsonConvert.SerializeObject(New With {.WebServiceUsername = WEB_SERVICE_USER, .WebServicePassword = WEB_SERVICE_PASSWORD, .Account = Settings.AccountName.Decrypted, .Serial = Settings.AccountSerial.Decrypted})
            strMedAccount = WebServiceUtility.EncryptString(strMedAccount)


            objCarrierList = ClientServices.CreateNew().GetCarrierList(strMedAccount)

            If Not objCarrierList.Success Then
                Return
            End If

            g_lstCarriers.Clear()
            ' Each object maps onto a CarrierItem: Active becomes Enabled, PayerIDs becomes a list
            ' of strings, and AllowedFileTypes is cast to FileVersions flags. Text fields are
            ' trimmed, and a field missing from the reply throws and ends the load.
            objJArray = DirectCast(JsonConvert.DeserializeObject(objCarrierList.Data), JArray).ToObject(Of List(Of JObject))()
            For Each objItem In objJArray
                objCarrier = New CarrierItem()
                objCarrier.ID = objItem.Item("ID").ToObject(Of Integer)
                objCarrier.Name = (objItem.Item("Name").ToObject(Of String)).Trim()
                objCarrier.Code = objItem.Item("Code").ToObject(Of Integer)
                objCarrier.Enabled = objItem.Item("Active").ToObject(Of Boolean)
                objCarrier.PayerID = objItem.Item("PayerIDs").ToObject(Of List(Of String))
                objCarrier.FileVersions = CType(objItem.Item("AllowedFileTypes").ToObject(Of Integer), FileVersions)
                objCarrier.ContactName = (objItem.Item("ContactName").ToObject(Of String)).Trim()
                objCarrier.ContactInfo = (objItem.Item("ContactInfo").ToObject(Of String)).Trim()
                objCarrier.ContactOptions = (objItem.Item("ContactOptions").ToObject(Of String)).Trim()
                objCarrier.ContactLink = (objItem.Item("ContactLink").ToObject(Of String)).Trim()
                g_lstCarriers.Add(objCarrier)
            Next

        Catch ex As Exception

        End Try
    End Sub

    Public Shared Function GetCarriersFromPayerID(strPayerID As String) As List(Of CarrierItem)
        'Keep in mind, a payerid can belong to more than one carrier. If The payer id belongs to more than one carrier, this will return a list of carriers.
        If g_lstCarriers.Count < 1 Then
            LoadCarrierLibrary()
        End If
        ' The payer ID is upper-cased and must equal an entry of a carrier's PayerID list exactly.
        ' 'ab12' finds a carrier listing 'AB12' but not one listing 'ab12'.
        Return (From x1 In g_lstCarriers Where x1.PayerID.Contains(strPayerID.ToUpper())).ToList()
    End Function

    ''' <summary>
    ''' Returns every carrier whose FileVersions include all the bits of fv, so asking for two flags
    ''' together returns only carriers that allow both.
    ''' </summary>
    Public Shared Function GetCarriersFromFileVersion(fv As FileVersions) As List(Of CarrierItem)
        Dim lstTmp As New List(Of CarrierItem)
        If g_lstCarriers.Count < 1 Then
            LoadCarrierLibrary()
        End If
        For Each ci As CarrierItem In g_lstCarriers
            If (ci.FileVersions And fv) = fv Then lstTmp.Add(ci)
        Next
        Return lstTmp
    End Function

    ''' <summary>
    ''' Chooses the carrier for a file from its payer ID, file version and submitter. Among carriers
    ''' that list the payer and allow the version, it returns the first one this submitter is
    ''' registered with, or else the first of them. Example: a payer found on carriers with IDs 3
    ''' and 9, where the submitter is set up only for 9, gives carrier 9.
    ''' </summary>
    Public Shared Function GetCarrierFromPayerID(strSubmitterNumber As String, strPayerID As String, intFileVersion As FileVersions, ByRef strRejectReason As String) As CarrierItem
        If g_lstCarriers.Count < 1 Then
            LoadCarrierLibrary()
        End If
        'Get List of Carriers that this PayerID belongs to.
        Dim aCarriers As List(Of CarrierItem) = GetCarriersFromPayerID(strPayerID)
        'If this carrier is not setup on MedXpress, then there will be no matches.
        If aCarriers Is Nothing OrElse aCarriers.Count < 1 Then
            'THere is no carrier in the list with this payer.
            strRejectReason = "Invalid carrier"
            Return Nothing
        End If
        'Compare the file version of each carrier with a matching payer id to the file version of the upload file. Remove the carrier from the list if the file versions do not match.
        For i As Integer = aCarriers.Count - 1 To 0 Step -1
            ' A version of -1 means unknown and skips the check. When every carrier is removed,
            ' the caller sees the message from the last one removed.
            If intFileVersion <> -1 AndAlso (aCarriers.Item(i).FileVersions And intFileVersion) <> intFileVersion Then
                strRejectReason = "Incorrect X12 File Version." & vbNewLine & "Expecting " & ALMEDOR.FileVersionsString(aCarriers.Item(i).FileVersions) & vbNewLine & " but file contains " & ALMEDOR.FileVersionsString(intFileVersion)
                aCarriers.RemoveAt(i)
            End If
        Next
        'If no carriers remain on the list, there are no options.
        If aCarriers.Count < 1 Then
            Return Nothing
        End If
        'If there is only one carrier that matches the file version, payer id, and is setup on MedXpress, then this is the correct carrier.
        strRejectReason = ""
        Dim lSubmitters As List(Of SubmitterItem) = GetSubmitterItems(strSubmitterNumber)
        If lSubmitters Is Nothing OrElse lSubmitters.Count < 1 Then
            ' With no submitter entries, as for an unknown submitter, the first matching carrier
            ' is returned; the submitter checks that follow reject such a file later.
            Return aCarriers.Item(0)
        End If
        For sInte As Integer = 0 To lSubmitters.Count - 1
            For cInte As Integer = 0 To aCarriers.Count - 1
                If lSubmitters.Item(sInte).CarrierID = aCarriers.Item(cInte).ID Then
                    Return aCarriers.Item(cInte)
                End If
            Next
        Next
        Return aCarriers.Item(0)
    End Function

    ''' <summary>
    ''' Searches the loaded carriers by ID and returns Nothing when none matches.
    ''' </summary>
    Public Shared Function GetCarrierFromID(intID As Integer) As CarrierItem

        If g_lstCarriers.Count < 1 Then
            LoadCarrierLibrary()
        End If
        For Each CarrierItem As CarrierItem In g_lstCarriers
            If CarrierItem.ID = intID Then Return CarrierItem
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns 'Unknown Carrier' instead of Nothing, so the result can go straight into text.
    ''' </summary>
    Public Shared Function GetCarrierNameFromID(intID As Integer) As String
        If g_lstCarriers.Count < 1 Then
            LoadCarrierLibrary()
        End If
        For Each CarrierItem As CarrierItem In g_lstCarriers
            If CarrierItem.ID = intID Then Return CarrierItem.Name
        Next
        Return "Unknown Carrier"
    End Function

#End Region

#Region " WrapTheFile Methods "
    ''' <summary>
    ''' Copy's an outbound file to the sending directory with an added Header and Footer with infromation needed to transmit the file to a UF Server.
    ''' </summary>
    ''' <param name="strSrcFile">Current File Path and Name</param>
    ''' <param name="strNewFile">Resulting File Path and Name</param>
    ''' <param name="strResponse">Response of any error that may occure</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function WrapTheFile(strSrcFile As String, ByRef strNewFile As String, ByRef strResponse As String) As Results
        ' Repeats the carrier and submitter checks at send time, each failure returning its own
        ' Results code with an upper-case message. Any read or parse error returns FileAccessError
        ' with the exception text.
        Dim strHeader, strFooter, strFileData As String
        Dim strFileType As String
        Dim intTmpFileVer As FileVersions = FileVersions.None
        Dim strTmpSubmitter As String = ""
        Dim CarrierInfo As CarrierItem
        Dim strCurrentDate As String

        strFileData = ""
        Try
            FileUtil.GetFileData(strSrcFile, strFileData, True)

            strFileType = MX_FILE.GetTypeFromFileData(strFileData, intTmpFileVer)
            If Not MX_FILE.IsValidOutboundFileType(strFileType) Then
                strResponse = "NOT A VALID OUTBOUND FILE"
                Return Results.InvalidClaimFile
            End If
            ' The payer ID and date outputs are passed as Nothing; only the submitter and reject
            ' reason are used.
            CarrierInfo = GetCarrierSubmitterInfoFromOutboundFile(strFileData, strFileType, strTmpSubmitter, Nothing, Nothing, strResponse)
            If CarrierInfo Is Nothing Then
                If strResponse = "" Then strResponse = "INVALID CARRIER"
                Return Results.MXCInvalidCarrier
            ElseIf Not CarrierInfo.Enabled Then
                strResponse = "INVALID CARRIER"
                Return Results.MXCInvalidCarrier
            ElseIf strTmpSubmitter = "" Then
                strResponse = "INVALID SUBMITTER"
                Return Results.MXCInvalidSubmitter
            End If
            ' Under SoftwareTypes.MCE a mapped submitter is swapped for its NGSNumber inside the
            ' file data itself. The number here changes only when the swap succeeded, so
            ' IsValidSubmitter checks the number the uploaded data will carry.
            If Settings.SoftwareType = SoftwareTypes.MCE AndAlso Settings.MCESubmitters IsNot Nothing AndAlso Settings.MCESubmitters.ContainsKey(strTmpSubmitter) Then
                If SwapOutSubmitter(strFileData, Settings.MCESubmitters(strTmpSubmitter)) Then
                    strTmpSubmitter = Settings.MCESubmitters(strTmpSubmitter).NGSNumber
                End If
            End If
            ' IsValidSubmitter requires the submitter to be listed for this carrier and active; it
            ' does not check Enabled.
            If Not IsValidSubmitter(strTmpSubmitter, CarrierInfo.ID) Then
                strResponse = "SUBMITTER " & strTmpSubmitter & " IS NOT REGISTERED WITH MEDXPRESS.  CONTACT SUPPORT"
                Return Results.MXCInvalidSubmitter
            End If

            ' The timestamp has one-second precision, in the form yyyyMMddHHmmss, and is used both
            ' in the header and in the SENDING file name.
            strCurrentDate = Format(Now, "yyyyMMddHHmmss")
            ' Split on '*', the wrapper header has these fields: 0 ICSS, 1 client version, 2 and 3
            ' fixed text, 4 account name, 5 serial, 6 three-digit carrier code, 7 to 9 empty, 10
            ' timestamp, 11 file name, 12 empty, 13 file type, 14 empty, 15 file name, and 16 'P'
            ' ending with '~'. The footer repeats the file name after ICSE.
            strHeader = "ICSS*" & Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString() & "*MEDXPRESS*MEDXPRESS*" & Settings.AccountName.Decrypted & "*"
            strHeader &= Settings.AccountSerial.Decrypted & "*" & Format(CarrierInfo.Code, "000") & "****"
            strHeader &= strCurrentDate & "*" & IO.Path.GetFileName(strSrcFile) & "**"
            strHeader &= strFileType & "**" & IO.Path.GetFileName(strSrcFile) & "*P~"
            strFooter = "ICSE*" & IO.Path.GetFileName(strSrcFile) & "~"

            ' SENDING always sits under Settings.ClaimsPath, in advanced mode too, which is why
            ' SetSimplePaths fills that path in both modes.
            IO.Directory.CreateDirectory(Settings.ClaimsPath & "SENDING\")
            strNewFile = Settings.ClaimsPath & "SENDING\" & Format(CarrierInfo.Code, "000") & "." & strCurrentDate & "." & IO.Path.GetFileName(strSrcFile)
            ' Waits half a second and takes a new timestamp until the name is free, because the
            ' timestamp only changes once per second. Two files with the same name and carrier
            ' wrapped in the same second therefore get different names.
            While IO.File.Exists(strNewFile)
                Threading.Thread.Sleep(500)
                strCurrentDate = Format(Now, "yyyyMMddHHmmss")
                strNewFile = Settings.ClaimsPath & "SENDING\" & Format(CarrierInfo.Code, "000") & "." & strCurrentDate & "." & IO.Path.GetFileName(strSrcFile)
            End While

        Catch Ex As Exception
            strResponse = Ex.Message.ToUpper()
            Return Results.FileAccessError
        End Try
        ' The wrapped file is the header line, the original data and the footer line, each
        ' followed by a line break.
        strFileData = strHeader & vbNewLine & strFileData & vbNewLine & strFooter & vbNewLine

        Try

            FileUtil.WriteFile(strNewFile, strFileData, True)
        Catch ex As Exception
            strResponse = ex.Message.ToUpper()
            Return Results.FileAccessError
        End Try

        Return Results.Success
    End Function

    ''' <summary>
    ''' Replaces a SoftwareTypes.MCE submitter number with its NGSNumber in the ISA06 sender field,
    ''' the GS02 sender code, and each NM1 whose element 8 is '46'. Returns False when ISA06 or GS02
    ''' does not hold the MCE number, leaving strData as it was, since strData is only assigned at
    ''' the end. The data must be at least 107 characters for the position reads.
    ''' </summary>
    Private Shared Function SwapOutSubmitter(ByRef strData As String, ByRef mceSub As AccountSettings.MCESubmitter) As Boolean
        Dim strTemp As String
        Dim aData As String()
        Dim aSeg As String()
        ' strSegDelimiter holds the element separator at index 3, and strLineDelimiter holds
        ' the segment terminator at index 105.
        Dim strSegDelimiter As String = strData.Substring(3, 1)
        Dim strLineDelimiter As String = strData.Substring(105, 1)
        Dim strNewLine As String = ""
        strTemp = strData
        ' A CR or LF right after the first terminator means the file puts one segment per line.
        ' The breaks are removed for parsing and put back after each terminator when the segments
        ' are joined.
        If strTemp.Substring(106, 1) = vbLf Or strTemp.Substring(106, 1) = vbCr Then
            strNewLine = vbNewLine
            strTemp = strTemp.Replace(vbCr, "").Replace(vbLf, "")
        End If

        aData = Split(strTemp, strLineDelimiter)
        ' The last piece, after the final terminator, is never examined and is rejoined unchanged.
        For i As Integer = 0 To aData.Length - 2
            aSeg = Split(aData(i), strSegDelimiter)
            If aSeg(0) = "ISA" Then
                If aSeg(6).Trim().ToUpper() <> mceSub.MCENumber.ToUpper() Then Return False
                ' ISA elements are fixed width, so the new number is padded to 15 characters.
                aSeg(6) = mceSub.NGSNumber.PadRight(15, " "c)
                aData(i) = Join(aSeg, strSegDelimiter)
            ElseIf aSeg(0) = "GS" Then
                If aSeg(2).Trim().ToUpper() <> mceSub.MCENumber.ToUpper() Then Return False
                aSeg(2) = mceSub.NGSNumber
                aData(i) = Join(aSeg, strSegDelimiter)
            ElseIf aSeg(0) = "NM1" Then
                ' NM1 segments shorter than ten elements have no element 9 and are skipped.
                If aSeg.Length < 10 Then Continue For
                If aSeg(9).Trim().ToUpper() = mceSub.MCENumber.ToUpper() AndAlso aSeg(8) = "46" Then
                    aSeg(9) = mceSub.NGSNumber
                    aData(i) = Join(aSeg, strSegDelimiter)
                End If
            End If
        Next
        strData = Join(aData, strLineDelimiter & strNewLine)
        Return True
    End Function

    ''' <summary>
    ''' True only when the first list entry with this number and carrier is active.
    ''' </summary>
    Private Shared Function IsValidSubmitter(strCurSubmitter As String, intCarrierID As Integer) As Boolean
        Dim blnReturn As Boolean = False
        For i As Integer = 0 To g_SubmitterList.Count - 1
            If g_SubmitterList(i).SubmitterNumber = strCurSubmitter AndAlso intCarrierID = g_SubmitterList(i).CarrierID Then
                If Not g_SubmitterList(i).Active Then Exit For
                blnReturn = True
                Exit For
            End If
        Next
        Return blnReturn
    End Function

    ''' <summary>
    ''' Looks at the first entry with this number regardless of carrier, and needs it to be both
    ''' active and enabled.
    ''' </summary>
    Private Shared Function IsSubmitterEnabled(strCurSubmitter As String) As Boolean
        Dim blnReturn As Boolean = False
        For i As Integer = 0 To g_SubmitterList.Count - 1
            If g_SubmitterList(i).SubmitterNumber = strCurSubmitter Then
                If Not g_SubmitterList(i).Active OrElse Not g_SubmitterList(i).Enabled Then Exit For
                blnReturn = True
                Exit For
            End If
        Next
        Return blnReturn
    End Function

    ''' <summary>
    ''' Marked obsolete as an error, so any code that calls it fails to compile; GetSubmitterItems
    ''' returns every matching entry instead.
    ''' </summary>
    <Obsolete("Uses getsubmitteritems", True)>
    Public Shared Function GetSubmitterItem(strCurSubmitter As String) As SubmitterItem
        For i As Integer = 0 To g_SubmitterList.Count - 1
            If g_SubmitterList(i).SubmitterNumber = strCurSubmitter Then Return g_SubmitterList(i)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns every loaded entry whose number equals the given one exactly, letter case included;
    ''' one submitter number can appear once per carrier. An empty list, never Nothing, means not
    ''' found.
    ''' </summary>
    Public Shared Function GetSubmitterItems(strCurSubmitter As String) As List(Of SubmitterItem)
        Dim lstReturn As New List(Of SubmitterItem)
        For i As Integer = 0 To g_SubmitterList.Count - 1
            If g_SubmitterList(i).SubmitterNumber = strCurSubmitter Then lstReturn.Add(g_SubmitterList(i))
        Next
        Return lstReturn
    End Function

    ''' <summary>
    ''' Gets the Carrier, Submitter, or datetime information from the outbound file. It first calls the correct overload for the filetype.
    ''' </summary>
    ''' <param name="strData">Current File Data to retrieve information from</param>
    ''' <param name="strFileType">Current File type</param>
    ''' <param name="strSubmitter">Extracted Submitter Number</param>
    ''' <param name="strPayerID">Extracted PayerID</param>
    ''' <param name="strDateTime">Extracted File Date and Time</param>
    ''' <param name="strRejectReason">Used for returning why a file was rejected</param>
    ''' <returns>Returns the CarrierItem assigned to the file.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetCarrierSubmitterInfoFromOutboundFile(ByVal strData As String, ByVal strFileType As String, ByRef strSubmitter As String, ByRef strPayerID As String, ByRef strDateTime As String, ByRef strRejectReason As String) As CarrierItem
        ' Only 837, 270 and 276 files are parsed; every other type yields Nothing, which callers
        ' report as an invalid carrier.
        Select Case strFileType
            Case MX_FILE.FILE_TYPE_837, MX_FILE.FILE_TYPE_270, MX_FILE.FILE_TYPE_276
                Return GetCarrierSubmitterInfoFromOutboundX12(strData, strSubmitter, strPayerID, strDateTime, strRejectReason)
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Reads the first segment of an outbound X12 file: ISA06 as the submitter, ISA08 as the payer
    ''' ID, ISA09 and ISA10 as the date and time, and ISA12 to recognise version 5010. The carrier
    ''' is then chosen by GetCarrierFromPayerID. Because the element separator is taken from index
    ''' 3, the first element is always 'ISA', so the loop ends on its first pass.
    ''' </summary>
    Private Shared Function GetCarrierSubmitterInfoFromOutboundX12(strData As String, ByRef strSubmitter As String, ByRef strPayerID As String, ByRef strDateTime As String, ByRef strRejectReason As String) As CarrierItem
        Dim aData() As String = {}
        Dim aSegs() As String = {}

        Dim ticDate As String
        Dim tictime As String
        Dim strOrgSubmitter As String = ""
        Dim cCarrier As CarrierItem = Nothing
        Dim cVer As FileVersions = -1
        Dim strDataDelimiter As String = "*"
        Dim strNewLine As String = "~"

        strRejectReason = ""

        ' All line breaks are removed first, so the separator and terminator sit at their fixed
        ' ISA positions.
        strData = Replace(strData, vbCr, "", 1)
        strData = Replace(strData, vbLf, "", 1)
        If Not strData.StartsWith("ISA") Then
            ' No data here.  Immediate error
            strRejectReason = "Invalid File Format"
            Return cCarrier
        End If
        strDataDelimiter = strData.Substring(3, 1)
        strNewLine = strData.Substring(105, 1)

        aSegs = Split(strData, strNewLine)

        For i As Integer = 0 To aSegs.Length - 1
            aData = Split(aSegs(i), strDataDelimiter)
            ' A complete ISA has 17 elements; fewer than 16 means the header is cut short, and the
            ' file is rejected.
            If aData.Length < 16 Then
                'Error here. Not a complete enough Section.
                strRejectReason = "Incomplete Claim File"
                Return Nothing
            Else
                If aData(0) = "ISA" Then
                    strSubmitter = Trim(aData(6))
                    strPayerID = Trim(aData(8)).ToUpper()
                    ' Under SoftwareTypes.MCE a mapped number is looked up as its NGSNumber, and
                    ' the original number is restored for the caller after the loop.
                    If Settings.SoftwareType = SoftwareTypes.MCE AndAlso Settings.MCESubmitters IsNot Nothing AndAlso Settings.MCESubmitters.ContainsKey(strSubmitter) Then
                        strOrgSubmitter = strSubmitter
                        strSubmitter = Settings.MCESubmitters(strSubmitter).NGSNumber
                    End If
                    ' Only '00501' is recognised. Any other version leaves -1, which
                    ' GetCarrierFromPayerID treats as unknown and does not filter on.
                    If Trim(aData(12)) = "00501" Then
                        cVer = FileVersions.V5010
                    End If
                    ticDate = Trim(aData(9))
                    tictime = Trim(aData(10)) & "00"

                    ' ISA09 is YYMMDD and ISA10 is HHMM, so the text is rearranged into MM/DD/20YY
                    ' HH:MM:SS, with '00' seconds added to the time.
                    strDateTime = Mid(ticDate, 3, 2) & "/" & Mid(ticDate, 5, 2) & "/20" & Mid(ticDate, 1, 2) & " " & Mid(tictime, 1, 2) & ":" & Mid(tictime, 3, 2) & ":" & Mid(tictime, 5, 2)
                    cCarrier = GetCarrierFromPayerID(strSubmitter, strPayerID, cVer, strRejectReason)
                    Exit For
                End If
            End If
        Next
        If strOrgSubmitter <> "" Then strSubmitter = strOrgSubmitter
        ' A rebuilt date that does not parse becomes 'Unknown Date'.
        If Not IsDate(strDateTime) Then strDateTime = "Unknown Date"
        Return cCarrier
    End Function

    ''' <summary>
    ''' Returns the submitter of a received report, which here is the ISA08 receiver, not the
    ''' sender. An ICSS wrapper is removed first: the upper-cased text is split on '~', and the
    ''' first piece (the wrapper header) and the last piece are dropped. Without an ISA header
    ''' longer than 106 characters it returns ''.
    ''' </summary>
    Friend Shared Function GetSubmitterFromInboundISA(strData As String) As String
        Dim aData() As String
        Dim aFile() As String = {}
        Dim aSegments() As String = {}
        Dim strReturnSubmitterID As String = ""
        Dim strNewLine As String = "~"
        Dim strDataDelimiter As String = "*"

        If strData.StartsWith("ICSS") Then
            ' File contains an ICSS Header.  Need to strip the LANTAVIA header content out so we can properly get the data
            aData = Split(Trim(strData.ToUpper()), "~")
            ReDim Preserve aFile(aData.Length - 3)
            Array.Copy(aData, 1, aFile, 0, aFile.Length)
            strData = Join(aFile, "~")
        End If

        ' Strip and Carriage Returns or Line Feeds so the file can be properly parsed.
        strData = strData.Replace(vbCr, "").Replace(vbLf, "")


        If strData.StartsWith("ISA") AndAlso strData.Length > 106 Then
            ' UY File.  Need to check for delimiters
            strNewLine = strData.Substring(105, 1)
            strDataDelimiter = strData.Substring(3, 1)
        Else
            'Method can not get the info.
            Return ""
        End If

        aSegments = Split(strData, strNewLine)

        For i As Integer = 0 To aSegments.Length - 1
            ' The ISA must be at least 105 characters long to hold all its fixed-width elements.
            If aSegments(i).StartsWith("ISA") AndAlso aSegments(i).Length >= 105 Then
                'Contains an ISA segmant at a valid length.
                aData = Split(aSegments(i), strDataDelimiter)
                If aData(0) = "ISA" Then
                    strReturnSubmitterID = Trim(aData(8))
                    Exit For
                End If
            End If
        Next

        Return strReturnSubmitterID
    End Function

    ''' <summary>
    ''' Unwraps the data the same way as GetSubmitterFromInboundISA. It then reads ISA08 as the
    ''' submitter and ISA09 and ISA10 as the date, and looks up the carrier with ISA06 as the payer
    ''' ID, the reverse of the outbound mapping. When the text does not start with ISA, the default
    ''' '*' and '~' delimiters are used. Nothing is passed as the reject reason, so no message comes
    ''' back.
    ''' </summary>
    Friend Shared Function GetCarrierFromInBoundISA(strData As String, ByRef strSubmitter As String, ByRef strDateTime As String) As CarrierItem
        Dim aData() As String = {}
        Dim aFile() As String = {}
        Dim aISA() As String
        Dim ticDate As String
        Dim tictime As String
        Dim fVersion As FileVersions
        Dim strNewLine As String = "~"
        Dim strDataDelimiter As String = "*"
        Dim cItem As CarrierItem = Nothing

        If strData.StartsWith("ICSS") Then
            ' File contains an ICSS Header.  Need to strip the LANTAVIA header content out so we can properly get the data
            aISA = Split(Trim(strData.ToUpper()), "~")
            ReDim Preserve aData(aISA.Length - 3)
            Array.Copy(aISA, 1, aData, 0, aData.Length)
            strData = Join(aData, "~")
        End If

        ' Strip and Carriage Returns or Line Feeds so the file can be properly parsed.
        strData = strData.Replace(vbCr, "").Replace(vbLf, "")


        If strData.StartsWith("ISA") AndAlso strData.Length > 106 Then
            ' UY File.  Need to check for delimiters
            strNewLine = strData.Substring(105, 1)
            strDataDelimiter = strData.Substring(3, 1)
        End If

        aFile = Split(strData, strNewLine)

        For i As Integer = 0 To aFile.Length - 1
            aISA = Split(aFile(i), strDataDelimiter)
            If aISA(0) = "ISA" Then
                fVersion = -1
                strSubmitter = Trim(aISA(8))
                ticDate = Trim(aISA(9))
                tictime = Trim(aISA(10)) & "00"
                If Trim(aISA(12)) = "00501" Then
                    fVersion = FileVersions.V5010
                End If
                strDateTime = Mid(ticDate, 3, 2) & "/" & Mid(ticDate, 5, 2) & "/20" & Mid(ticDate, 1, 2) & " " & Mid(tictime, 1, 2) & ":" & Mid(tictime, 3, 2) & ":" & Mid(tictime, 5, 2)
                cItem = GetCarrierFromPayerID(strSubmitter, Trim(aISA(6)), fVersion, Nothing)
                Exit For
            End If
        Next

        Return cItem
    End Function

    ''' <summary>
    ''' Searches report text for an identifier in a fixed order: a 'LOG IN TP ID:' submitter, then
    ''' an 'APPLICATION RECEIVER CODE (GS03)' payer ID, then a 'Trading Partner Id =' submitter. The
    ''' first pattern that matches sets the type, and its captured text goes into id. Example: 'LOG
    ''' IN TP ID:  AB123' gives id 'AB123' and SubmitterId. With no match it returns False, id
    ''' becomes '', and citIdentifierType is left as it was.
    ''' </summary>
    Public Shared Function GetCarrierQualifier(ByVal strFileData As String, ByRef id As String, ByRef citIdentifierType As CarrierIdType) As Boolean
        Dim rgSubmitter As New System.Text.RegularExpressions.Regex("LOG IN TP ID:[ ]*([0-9A-Za-z]*)")
        Dim rgPayerID As New System.Text.RegularExpressions.Regex("APPLICATION RECEIVER CODE \(GS03\)[:]?[ ]*([0-9A-Za-z]*)")
        Dim rgPattern As New System.Text.RegularExpressions.Regex("Trading Partner Id[ ]*=[ \t]*([0-9A-Za-z]*)")
        Dim mtCur As System.Text.RegularExpressions.Match

        Dim blnReturn As Boolean = False

        'Find Submitter or PayerID
        mtCur = rgSubmitter.Match(strFileData) 'Check for a Submitter number first.
        If mtCur.Success Then
            blnReturn = True
            citIdentifierType = CarrierIdType.SubmitterId
        Else
            mtCur = rgPayerID.Match(strFileData) 'Check for a Payer ID
            If mtCur.Success Then
                blnReturn = True
                citIdentifierType = CarrierIdType.PayerID
            Else
                mtCur = rgPattern.Match(strFileData) 'check for a Submitter number in the file Header.
                If mtCur.Success Then
                    blnReturn = True
                    citIdentifierType = CarrierIdType.SubmitterId
                End If
            End If
        End If

        'Store file Carrier Identifier
        id = mtCur.Groups(1).ToString()

        'Return if tp was found or not.
        Return blnReturn

    End Function

    ''' <summary>
    ''' Turns an identifier from GetCarrierQualifier into a carrier: a payer ID gives the first
    ''' carrier listing it, and a submitter number gives the carrier of its first list entry.
    ''' Returns Nothing when nothing is found or for CarrierIdType.Nothing.
    ''' </summary>
    Public Shared Function ResolveCarrierQualifier(strIdentifier As String, idQual As CarrierIdType) As CarrierItem
        Dim ciCarrier As CarrierItem
        Dim lpiPayer As List(Of SubmitterItem)
        Dim lciCarriers As List(Of CarrierItem)

        Select Case idQual
            Case CarrierIdType.PayerID
                lciCarriers = GetCarriersFromPayerID(strIdentifier)
                If lciCarriers Is Nothing OrElse lciCarriers.Count < 1 Then
                    ciCarrier = Nothing
                Else
                    ciCarrier = lciCarriers.Item(0)
                End If
            Case CarrierIdType.SubmitterId
                lpiPayer = GetSubmitterItems(strIdentifier)
                If lpiPayer Is Nothing OrElse lpiPayer.Count < 1 Then
                    ciCarrier = Nothing
                Else
                    ciCarrier = GetCarrierFromID(lpiPayer.Item(0).CarrierID)
                End If
            Case Else
                ciCarrier = Nothing
        End Select
        Return ciCarrier
    End Function

#End Region

#Region " WebService Methods "

    ''' <summary>
    ''' Asks the server for the minimum and current client versions. Below the minimum, the
    ''' VersionValidationFailed bit is set and the process exits, after offering the download when
    ''' interactive. Below the current version a silent run exits; interactively the user is asked
    ''' unless this exact version was hidden and blnForce is False, and choosing the download also
    ''' exits. Returns True when a newer version exists and the program continues, and False when up
    ''' to date or when the check fails.
    ''' </summary>
    Friend Shared Function CheckClientVersion(blnForce As Boolean) As Boolean
        Try
            Dim RetMinimum As ClientVersion
            Dim RetCurrent As ClientVersion
            Dim CurVersion As ClientVersion
            Dim strMedAccount As String

            strMedAccount = JsonConvert.SerializeObject(New With {.WebServiceUsername = WEB_SERVICE_USER, .WebServicePassword = WEB_SERVICE_PASSWORD, .Account = Settings.AccountName.Decrypted, .Serial = Settings.AccountSerial.Decrypted, .Parameters = New With {.ClientVersion = Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()}})

            strMedAccount = WebServiceUtility.EncryptString(strMedAccount)
            Dim resp As WebServiceResult = ClientServices.CreateNew().DoVersionCheck(strMedAccount)

            If Not resp.Success Then
                Return False
            End If

            Dim jResp As JObject = DirectCast(JsonConvert.DeserializeObject(resp.Data), Newtonsoft.Json.Linq.JObject)

            ' The version strings are converted through ClientVersion's own conversion, and the
            ' comparisons below use its operators.
            RetMinimum = CType(jResp.Item("MinimumVersion").ToObject(Of String), ClientVersion)
            RetCurrent = CType(jResp.Item("CurrentVersion").ToObject(Of String), ClientVersion)
            CurVersion = CType(Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(), ClientVersion)

            If CurVersion < RetMinimum Then
                g_intReturnCode = g_intReturnCode Or SilentReturnCodes.VersionValidationFailed
                If g_blnRunSilent Then
                    Environment.Exit(g_intReturnCode)
                End If
                If frmFLMsgBox.FLMsgBox("Your version of the Medxpress Client is out of date.  Do you want to download it now?", "Program is out of date", "Yes|No", True, False) = 1 Then
                    Try
                        System.Diagnostics.Process.Start("https://downloads.example/client/WelbeRo.exe")
                    Catch
                    End Try
                End If
                Environment.Exit(g_intReturnCode)
            End If

            If CurVersion < RetCurrent Then
                If blnForce OrElse Settings.UpdateHideVersion <> RetCurrent.ToString() Then
                    If g_blnRunSilent Then
                        g_intReturnCode = g_intReturnCode Or SilentReturnCodes.VersionValidationFailed
                        Environment.Exit(g_intReturnCode)
                    End If

                    If frmFLMsgBox.FLMsgBox("There is a new version of the Medxpress Client.  Do you want to download it now?", "Program is out of date", "Yes|No", True, True) = 1 Then
                        Try
                            System.Diagnostics.Process.Start("https://downloads.example/client/WelbeRo.exe")
                        Catch

                        End Try
                        Environment.Exit(g_intReturnCode)
                    Else
                        ' The don't-show-again box stores this version, so the question is skipped
                        ' until a newer one appears; clearing it stores '', so the question comes
                        ' back.
                        If frmFLMsgBox.CheckboxDontShowAgainResult() Then
                            Settings.UpdateHideVersion = RetCurrent.ToString()
                        Else
                            Settings.UpdateHideVersion = ""
                        End If
                        Settings.Save()
                    End If
                End If
                Return True
            End If
        Catch
        End Try
        Return False
    End Function

#Region "Check Account Status"
    ''' <summary>
    ''' Repeats the account status check until it succeeds or blnSkipError is True. Each pass also
    ''' refreshes the maintenance data and, interactively, shows the notice when it applies. On
    ''' failure a silent run exits with StatusValidationFailed; an interactive user may open the
    ''' connection settings and retry, otherwise the process exits. Afterwards it refuses one
    ''' account type, sets SoftwareType from the server, checks the vendor of a silent run, and
    ''' loads the upload size limits.
    ''' </summary>
    Public Shared Sub CheckAccountSettings(Optional blnSkipError As Boolean = False)
        Dim strResp As String = ""
        Dim rsltTmp As Results
        Dim strMaint As String = ""
        Dim strMessage As String


        While True
            rsltTmp = CheckStatus(strResp)

            ' Its result is ignored; the maintenance settings it saves feed the notice below and
            ' GetDownloadList.
            CheckMaintenanceStatus(strMaint)

            If Not g_blnRunSilent Then
                ' The notice shows while the site is flagged inactive, or while now falls inside
                ' the announced window.
                If Settings.MaintenanceSettings.Active OrElse (Settings.MaintenanceSettings.Start < Now AndAlso Settings.MaintenanceSettings.End > Now) Then
                    strMessage = "MedXpress has an important notification message." & vbNewLine & "Please review the information below." & vbNewLine & vbNewLine

                    ' Equal start and end (including the fallback values CheckMaintenanceStatus
                    ' uses for missing dates), or an end already past, are shown as unspecified.
                    If Settings.MaintenanceSettings.Start = Settings.MaintenanceSettings.End OrElse Settings.MaintenanceSettings.End < Now() Then
                        strMessage = strMessage & "Start: Unspecified             End: Unspecified" & vbNewLine & vbNewLine
                    Else
                        strMessage = strMessage & "Start: " & Settings.MaintenanceSettings.Start.ToString() & "     End: " & Settings.MaintenanceSettings.End.ToString() & vbNewLine & vbNewLine
                    End If
                    strMessage &= Settings.MaintenanceSettings.Message

                    frmFLMsgBox.FLMsgBox(strMessage, "MedXpress - Service Information", "OK", True, False)
                End If
            End If

            If rsltTmp = Results.Success OrElse blnSkipError Then
                Exit While
            Else

                If rsltTmp = Results.UnableToCheckStatus OrElse rsltTmp = Results.UnableToConnect Then
                    strMessage = "MedXpress is not able to connect to the MedXpress server at this time.  Please check your firewall settings, antivirus, and internet connection to fix this problem.  MedXpress needs access to the following ports:  443.  If you need help, please contact your network administrator."
                Else
                    strMessage = "There was an error checking the user account." & vbNewLine & "Error Code: " & rsltTmp & vbNewLine & strResp & vbNewLine & vbNewLine & "Please contact MedXpress Support for assistance."
                End If

                If Not g_blnRunSilent Then
                    Dim strOptions As String
                    If rsltTmp = Results.UnableToCheckStatus OrElse rsltTmp = Results.UnableToConnect Then
                        If g_blnProxyLoaded Then
                            strMessage &= vbNewLine & vbNewLine & "Do you want to check your MedXpress Proxy Connection settings?"
                            strOptions = "&No|&Yes"
                        Else
                            strOptions = "&Okay"
                        End If
                    Else
                        strOptions = "&Okay"
                    End If
                    ' With proxy settings loaded the buttons are No and Yes, and FLMsgBox returns
                    ' 2 for Yes: the connection window opens and the loop checks again. Any other
                    ' answer logs the error and exits.
                    If frmFLMsgBox.FLMsgBox(strMessage, "Error Checking User Account", strOptions, True, False) = 2 Then
                        Using frm As New frmConnectionSettings
                            frm.ShowDialog()
                        End Using
                    Else
                        AppUtil.WriteLog("There was an error checking the user account." & vbNewLine & vbTab & vbTab & "Error Code: " & rsltTmp & vbNewLine & strResp)
                        g_intReturnCode = g_intReturnCode Or SilentReturnCodes.StatusValidationFailed
                        Environment.Exit(g_intReturnCode)
                    End If
                Else
                    ' Log Errror
                    AppUtil.WriteLog(strMessage)

                    g_intReturnCode = g_intReturnCode Or SilentReturnCodes.StatusValidationFailed
                    Environment.Exit(g_intReturnCode)
                End If
            End If
        End While
        Select Case Settings.MXAcctType
            ' This account type is refused outright, in silent runs too, with AccountSetupFailed.
            Case AccountTypes.SammyUSA
                If Not g_blnRunSilent Then frmFLMsgBox.FLMsgBox("Invalid Account Type.  Please contact your vendor or MedXPress Support", "MedXPress Account Error", "&OK", True, False)
                AppUtil.WriteLog("Invalid Account Type.  " & Settings.MXAcctType.ToString())
                g_intReturnCode = g_intReturnCode Or SilentReturnCodes.AccountSetupFailed
                Environment.Exit(g_intReturnCode)
        End Select

        Dim intSoftwareID As Integer
        Dim intVendorID As Integer
        GetSoftwareAndVendor(intSoftwareID, intVendorID)
        ' Software IDs above 13 fall back to 0 before the cast.
        If intSoftwareID > 13 Then intSoftwareID = 0
        Settings.SoftwareType = CType(intSoftwareID, SoftwareTypes)

        If g_blnRunSilent Then
            ' A silent run must belong to the vendor given after /s. If GetSoftwareAndVendor
            ' failed, the vendor ID stays 0 and cannot match, since Main only turns on silent mode
            ' for codes above 0.
            If intVendorID <> g_intSilentVendorCode Then
                g_intReturnCode = g_intReturnCode Or SilentReturnCodes.AccountSetupFailed
                Environment.Exit(g_intReturnCode)
            End If
        End If

        FileUploadSizeSettings.GetSettings()
    End Sub

    ''' <summary>
    ''' Fills both IDs from the server's JSON reply and returns True. On failure or exception it
    ''' returns False and leaves both outputs as they came in.
    ''' </summary>
    Friend Shared Function GetSoftwareAndVendor(ByRef intSoftwareID As Integer, ByRef intVendorID As Integer) As Boolean
        Try
            Dim strMedAccount As String
            strMedAccount = JsonConvert.SerializeObject(New With {.WebServiceUsername = WEB_SERVICE_USER, .WebServicePassword = WEB_SERVICE_PASSWORD, .Account = Settings.AccountName.Decrypted, .Serial = Settings.AccountSerial.Decrypted})
            strMedAccount = WebServiceUtility.EncryptString(strMedAccount)
            Dim resp As WebServiceResult = ClientServices.CreateNew.GetClientSoftwareAndVendor(strMedAccount)

            If resp.Success Then
                intSoftwareID = DirectCast(JsonConvert.DeserializeObject(resp.Data), Newtonsoft.Json.Linq.JObject).Item("SoftwareID").ToObject(Of Integer)
                intVendorID = DirectCast(JsonConvert.DeserializeObject(resp.Data), Newtonsoft.Json.Linq.JObject).Item("VendorID").ToObject(Of Integer)
                Return True
            End If
        Catch ex As Exception
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Loops until the decrypted account name is 20 characters and the serial 18. A silent run, or
    ''' a call with blnShowManageDialog False, exits at once with AccountValidationFailed; otherwise
    ''' the setup window is shown. intAttempted must pass 3 before the loop gives up, so up to four
    ''' setup windows can appear. ManageAccount itself ends the process unless setup reports
    ''' success.
    ''' </summary>
    Private Shared Sub LoadAccountSettings(Optional blnShowManageDialog As Boolean = True)
        Const intMaxCount As Integer = 3
        Dim intAttempted As Integer = 0

        While Not (Settings.AccountName.Decrypted.Length = 20 AndAlso Settings.AccountSerial.Decrypted.Length = 18)
            If intAttempted > intMaxCount OrElse g_blnRunSilent Then
                AppUtil.WriteLog("Unable to load account settings")
                g_intReturnCode = g_intReturnCode Or SilentReturnCodes.AccountValidationFailed
                Environment.Exit(g_intReturnCode)
            End If
            If Not blnShowManageDialog Then
                MessageBox.Show("Unable to load account settings.", "MedXpress Settings not found.", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                AppUtil.WriteLog("Unable to load account settings")
                g_intReturnCode = g_intReturnCode Or SilentReturnCodes.AccountValidationFailed
                Environment.Exit(g_intReturnCode)
            End If
            ManageAccount()
            intAttempted += 1
        End While

    End Sub

    ''' <summary>
    ''' Shows the options window as a setup wizard. Yes means setup succeeded and returns; No shows
    ''' a not-set-up message and exits; any other result exits without a message.
    ''' </summary>
    Private Shared Sub ManageAccount()
        Dim rsltTmp As DialogResult

        Using frmTmp As New frmOptions
            rsltTmp = frmTmp.ShowDialog()
        End Using

        If rsltTmp = DialogResult.Yes Then
            frmFLMsgBox.FLMsgBox("Your MedXPress subscription has been setup.", "MedXPress Setup", "&OK", True, False)
            Exit Sub
        ElseIf rsltTmp = DialogResult.No Then
            frmFLMsgBox.FLMsgBox("Your MedXPress subscription was not setup.", "MedXPress Setup", "&OK", True, False)
        End If

        Environment.Exit(g_intReturnCode)
    End Sub

    ''' <summary>
    ''' Refreshes Settings.MaintenanceSettings from the server and saves them; IsSiteActive is
    ''' inverted into Active.
    ''' </summary>
    Private Shared Function CheckMaintenanceStatus(ByRef strResponse As String) As Results

        Try
            Dim strMedAccount As String

            Dim resp As WebServiceResult

            strMedAccount = JsonConvert.SerializeObject(New With {.WebServiceUsername = WEB_SERVICE_USER, .WebServicePassword = WEB_SERVICE_PASSWORD, .Account = Settings.AccountName.Decrypted, .Serial = Settings.AccountSerial.Decrypted})
            strMedAccount = WebServiceUtility.EncryptString(strMedAccount)

            resp = ClientServices.CreateNew.GetMaintenance(strMedAccount)
            If resp.Success Then
                Dim jr As JObject = DirectCast(JsonConvert.DeserializeObject(resp.Data), Newtonsoft.Json.Linq.JObject)
                Settings.MaintenanceSettings.Active = Not jr.Item("IsSiteActive").ToObject(Of Boolean)
                Dim sDate As String = jr.Item("StartDate")?.ToObject(Of String)()
                If IsDate(sDate) Then
                    Settings.MaintenanceSettings.Start = CDate(sDate)
                Else
                    ' A missing or unparseable date gets a fixed past date, so the start-to-end
                    ' window test in CheckAccountSettings is false unless Active is set.
                    Settings.MaintenanceSettings.Start = #5/19/1976 12:40:00 AM#
                End If
                sDate = jr.Item("EndDate")?.ToObject(Of String)()
                If IsDate(sDate) Then
                    Settings.MaintenanceSettings.End = CDate(sDate)
                Else
                    Settings.MaintenanceSettings.End = #5/19/1976 12:40:00 AM#
                End If
                Settings.MaintenanceSettings.Message = jr.Item("Message")?.ToObject(Of String)()
                ' VB string literals have no escapes, so '\\' here is two backslash characters,
                ' and each such pair in the message becomes a line break. Example: 'Down\\Back
                ' soon' shows on two lines. A missing message makes this line throw, which the
                ' Catch turns into UnableToCheckStatus.
                Settings.MaintenanceSettings.Message = Settings.MaintenanceSettings.Message.Replace("\\", vbNewLine)
                Settings.Save()
                Return Results.Success
            Else
                strResponse = "Error Checking Maintenance Status"
                Return Results.UnableToCheckStatus
            End If
        Catch ex As Exception
            strResponse = "Error Checking Maintenance Status: " & ex.Message
            AppUtil.WriteLog("Error Getting Maintenance Status: " & ex.ToString())
            AppUtil.WriteError("CheckMaintenanceStatus Error: " & ex.ToString())
            Return Results.UnableToCheckStatus
        End Try
    End Function

    ''' <summary>
    ''' Gets the account status from the server and stores '1' or '0' in LastStatus, together with
    ''' the account type. Any failure stores '0' and returns UnableToCheckStatus, which
    ''' CheckAccountSettings treats as a connection problem.
    ''' </summary>
    Private Shared Function CheckStatus(ByRef strResponse As String) As Results
        Try
            Dim strMedAccount As String

            Dim resp As WebServiceResult

            strMedAccount = JsonConvert.SerializeObject(New With {.WebServiceUsername = WEB_SERVICE_USER, .WebServicePassword = WEB_SERVICE_PASSWORD, .Account = Settings.AccountName.Decrypted, .Serial = Settings.AccountSerial.Decrypted})
            strMedAccount = WebServiceUtility.EncryptString(strMedAccount)

            resp = ClientServices.CreateNew.GetAccountStatus(strMedAccount)
            If resp.Success Then
                Dim jr As JObject = DirectCast(JsonConvert.DeserializeObject(resp.Data), Newtonsoft.Json.Linq.JObject)
                Settings.LastStatus = If(jr.Item("Active").ToObject(Of Boolean), "1", "0")
                Settings.MXAcctType = CType(jr.Item("AccountType").ToObject(Of Integer)(), AccountTypes)
                Return Results.Success
            Else
                strResponse = "Error Checking Status"
                Settings.LastStatus = "0"
                Return Results.UnableToCheckStatus
            End If
        Catch ex As Exception
            strResponse = "Error Checking Status: " & ex.Message
            AppUtil.WriteLog("Error Checking Account Status: " & ex.ToString())
            AppUtil.WriteError("CheckStatus Error: " & ex.ToString())
            Settings.LastStatus = "0"
            Return Results.UnableToCheckStatus
        End Try
    End Function
#End Region

#Region "Webservice Account Recovery Method"
    ''' <summary>
    ''' Asks the server to recover an account from an authorization code and telephone number. On
    ''' success, the returned account and serial are decrypted with AES128 into the ByRef outputs.
    ''' Returns Error_Retrieving_Account for a refused request and Unable_To_Connect for any
    ''' exception.
    ''' </summary>
    Friend Shared Function RecoverAccount(strAuthorizationCode As String, strPhoneNumber As String, ByRef strAccount As String, ByRef strSerial As String) As RecoverResults
        Try
            Dim strData As String

            Dim resp As WebServiceResult

            strData = JsonConvert.SerializeObject(New With {.WebServiceUsername = WEB_SERVICE_USER, .WebServicePassword = WEB_SERVICE_PASSWORD, .Parameters = New With {.AuthorizationCode = strAuthorizationCode, .TelephoneNumber = strPhoneNumber}})
            strData = WebServiceUtility.EncryptString(strData)

            resp = ClientServices.CreateNew.Recover(strData)
            If resp.Success Then
                Dim jr As JObject = DirectCast(JsonConvert.DeserializeObject(resp.Data), Newtonsoft.Json.Linq.JObject)
                Using aes As New Encryption.AES128
                    strAccount = aes.DecryptData(jr.Item("Account").ToObject(Of String), "")
                    strSerial = aes.DecryptData(jr.Item("Serial").ToObject(Of String), "")
                End Using
                Return RecoverResults.Success
            End If
            Return RecoverResults.Error_Retrieving_Account
        Catch ex As Exception
            Return RecoverResults.Unable_To_Connect
        End Try
    End Function

    ''' <summary>
    ''' Interleaves the first ten characters of strData with strDate. Example: 'ABCDEFGHIJ' and
    ''' '12345678' give 'A8J1', 'B7I2', 'C6H3' and 'D5G4' for i from 1 to 4, then 'F' and 'E'. That
    ''' makes 18 characters in all, the serial length LoadAccountSettings requires. Data shorter
    ''' than ten characters returns ''.
    ''' </summary>
    Private Shared Function CreateSerialNumber(strData As String, strDate As String) As String
        Dim strTmp As String = ""
        If strData.Length < 10 Then Return ""
        strData = Mid(strData, 1, 10)
        For i As Integer = 1 To 4
            strTmp &= Mid(strData, i, 1) & Mid(strDate, 9 - i, 1) & Mid(strData, 11 - i, 1) & Mid(strDate, i, 1)
        Next
        strTmp &= Mid(strData, 6, 1) & Mid(strData, 5, 1)
        Return strTmp
    End Function
#End Region

#Region "Webservice Reset Submitter Password Method"

    ''' <summary>
    ''' Sends a submitter password change and returns True on success. A refused request and an
    ''' exception are both reported in a message box before returning False.
    ''' </summary>
    Public Shared Function ChangePassword(intCarrierCode As Integer, strSubmitter As String, strUsername As String, strOldPassword As String, strNewPassword As String) As Boolean
        Try
            Dim strData As String

            Dim resp As WebServiceResult

            strData = JsonConvert.SerializeObject(New With {.WebServiceUsername = WEB_SERVICE_USER, .WebServicePassword = WEB_SERVICE_PASSWORD, .Account = Settings.AccountName.Decrypted, .Serial = Settings.AccountSerial.Decrypted, .Parameters = New With {.CarrierCode = intCarrierCode.ToString(), .SubmitterNumber = strSubmitter, .Username = strUsername, .OldPassword = strOldPassword, .NewPassword = strNewPassword}})
            strData = WebServiceUtility.EncryptString(strData)

            resp = ClientServices.CreateNew.ResetPassword(strData)
            If resp.Success Then
                Return True
            End If
            frmFLMsgBox.FLMsgBox("Unable to reset your password." & vbNewLine & resp.ErrorMessage, "Password Reset Message", "OK", True, False)
            Return False
        Catch ex As Exception
            frmFLMsgBox.FLMsgBox("An error occurred while resetting your password.  If this problem persists, please contact your vendor or MedXpress Support for assistance." & vbNewLine & "Error Message: " & ex.Message, "Password Reset Error", "OK", True, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Base64url-encodes UTF-8 text without padding. UrlTokenEncode adds a final digit giving the
    ''' number of padding characters it removed, and that digit is cut off. Example: 'ab' encodes to
    ''' 'YWI1' and returns 'YWI'. Empty or Nothing input returns ''.
    ''' </summary>
    Private Shared Function ToBase64Url(ByVal str As String) As String
        If String.IsNullOrEmpty(str) Then
            Return String.Empty
        Else
            Dim s As String = System.Web.HttpServerUtility.UrlTokenEncode(System.Text.Encoding.UTF8.GetBytes(str))
            Return If(s.Length <= 1, String.Empty, s.Substring(0, s.Length - 1))
        End If
    End Function

#End Region

    ''' <summary>
    ''' Time of the last successful submitter load. It starts at DateTime.MinValue, so the first
    ''' call always loads.
    ''' </summary>
    Private Shared m_dtSubmitterListLoaded As DateTime
    ''' <summary>
    ''' Reloads g_SubmitterList from the server unless blnForce is False and the last successful
    ''' load was under 30 seconds ago. In that case the early Return skips the assignment at the end
    ''' and the current list is kept. Otherwise the list is rebuilt, sorted and replaced even when
    ''' the call failed; then it is replaced with an empty list and the load time is not updated.
    ''' </summary>
    Public Shared Sub GetSubmitterList(blnForce As Boolean)
        Dim lstTemp As New List(Of SubmitterItem) 'current list
        Dim objJArray As List(Of JObject)
        Dim objPartner As SubmitterItem
        Try
            If Not blnForce And m_dtSubmitterListLoaded.AddSeconds(30) > Now() Then Return

            Dim strMedAccount As String

            Dim client = ClientServices.CreateNew()

            Dim objSubmitterResponse As WebServiceResult

            strMedAccount = JsonConvert.SerializeObject(New With {.WebServiceUsername = WEB_SERVICE_USER, .WebServicePassword = WEB_SERVICE_PASSWORD, .Account = Settings.AccountName.Decrypted, .Serial = Settings.AccountSerial.Decrypted})
            strMedAccount = WebServiceUtility.EncryptString(strMedAccount)

            objSubmitterResponse = client.GetSubmitterList(strMedAccount)


            If objSubmitterResponse.Success Then
                objJArray = DirectCast(JsonConvert.DeserializeObject(objSubmitterResponse.Data), JArray).ToObject(Of List(Of JObject))()


                For Each objItem In objJArray
                    objPartner = New SubmitterItem()
                    objPartner.SubmitterNumber = objItem.Item("SubmitterNumber").ToObject(Of String)()
                    ' Numeric fields arrive as text and go through Val, so blank or non-numeric
                    ' values become 0.
                    objPartner.CarrierID = CInt(Val(objItem.Item("CarrierID").ToObject(Of String)))
                    objPartner.CarrierCode = CInt(Val(objItem.Item("CarrierCode").ToObject(Of String)))
                    objPartner.CarrierType = CInt(Val(objItem.Item("CarrierType").ToObject(Of String)))
                    objPartner.Active = objItem.Item("Active").ToObject(Of Boolean)()
                    objPartner.enabled = objItem.Item("Enabled").ToObject(Of Boolean)()
                    objPartner.Username = objItem.Item("User").ToObject(Of String)()
                    objPartner.Password = objItem.Item("Pass").ToObject(Of String)()
                    objPartner.SupportedFileVersions = CType(CInt(Val(objItem.Item("FileVersionsAllowed").ToObject(Of String))), FileVersions)
                    objPartner.PartnerID = objItem.Item("PartnerID").ToObject(Of Integer)()
                    objPartner.Status = objItem.Item("Status").ToObject(Of Integer)()

                    lstTemp.Add(objPartner)
                Next
            End If
            m_dtSubmitterListLoaded = Now()
        Catch
        End Try

        lstTemp.Sort()
        g_SubmitterList = lstTemp
    End Sub

    ''' <summary>
    ''' Reads 15 bytes starting at byte 35 and returns them trimmed. In a fixed-width ISA header
    ''' that range is ISA06, the sender ID, so the file must start with a standard ISA.
    ''' </summary>
    Public Shared Function GetSenderIdFromFileOffset(strFile As String) As String
        Dim fsStream As IO.FileStream
        fsStream = IO.File.OpenRead(strFile)
        fsStream.Seek(35, IO.SeekOrigin.Begin)
        Dim buff(14) As Byte
        fsStream.Read(buff, 0, 15)
        fsStream.Close()

        Return System.Text.Encoding.UTF8.GetString(buff).Trim()
    End Function

    ''' <summary>
    ''' Fetches the upload size limits from the WebMedXpressV2 service, sending the same
    ''' AES256-encrypted account name and serial as GetDownloadList; the response text is not
    ''' checked.
    ''' </summary>
    Public Shared Function GetFileUploadSizes() As WebMedXpressV2.FileUploadSize
        Dim objFileObject As WebMedXpressV2.MedXpressV2
        Dim objReturnVals As New WebMedXpressV2.FileUploadSize
        Dim strResp As String = ""

        objFileObject = New WebMedXpressV2.MedXpressV2()

        If GlobalSettings.DebugFlag Then
            objFileObject.Url = "http://localhost/Client/WebServices/MedXpressV2.asmx"
        End If
        Dim strMedAccount As String
        Dim strMedSerial As String
        Using Rij As New Encryption.Legacy.AES256("<ENCRYPTION_KEY>")
            strMedAccount = Rij.EncryptData(Settings.AccountName.Decrypted, "")
            strMedSerial = Rij.EncryptData(Settings.AccountSerial.Decrypted, "")
            objReturnVals = objFileObject.GetFileUploadSizes(strMedAccount, strMedSerial, strResp)
        End Using
        Return objReturnVals
    End Function

#End Region

#Region " Functions not supported ("
    ''' <summary>
    ''' Compares the value with LANTAVIASecurity.CreatePassword, ignoring letter case.
    ''' </summary>
    Private Shared Function IsSetupPassword(strValue As String) As Boolean
        strValue = strValue.ToUpper()
        Return LANTAVIASecurity.CreatePassword.ToUpper() = strValue
    End Function

    ''' <summary>
    ''' True when more than one process with this process name is running, the current one included;
    ''' an error gives False.
    ''' </summary>
    Private Shared Function PreviousInstance() As Boolean
        Try
            Dim p = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
            If p.Length > 1 Then
                Return True
            End If
        Catch
        End Try
        Return False
    End Function

#End Region

#Region " Threaded Functions "
    ''' <summary>
    ''' Turns one file's percent into a batch value out of 100. Each file gets a share of CInt(100 /
    ''' count): with 4 files the share is 25, so index 2 at 40% reports 25 * 0.4 + 25 * 2 = 60.
    ''' </summary>
    Private Shared Sub UploadFileTransferProgress(intIndex As Integer, intCount As Integer, intPercent As Integer)
        Dim intBase As Integer = CInt(100 / intCount)
        RaiseEvent UploadStatus(intIndex, CInt(intBase * (intPercent / 100.0F) + (intBase * intIndex)), 100)
    End Sub

    ''' <summary>
    ''' Uses the same scaling as the upload handler, but raises DownloadStatus.
    ''' </summary>
    Private Shared Sub DownloadFileTransferProgress(intIndex As Integer, intCount As Integer, intPercent As Integer)
        Dim intBase As Integer = CInt(100 / intCount)
        RaiseEvent DownloadStatus(intIndex, CInt(intBase * (intPercent / 100.0F) + (intBase * intIndex)), 100)
    End Sub

#End Region

    ''' <summary>
    ''' Reads /a with the next argument as the account to load, upper-cased, and /s with the next
    ''' argument as a vendor code; a code above 0 switches to a silent run. Later arguments override
    ''' earlier ones, and a switch at the end with no value is ignored.
    ''' </summary>
    <STAThread>
    Public Shared Sub Main(strArgs() As String)
        Dim strAcct As String = Nothing
        For i As Integer = 0 To strArgs.Length - 1
            If strArgs(i).ToLower = "/a" AndAlso i + 1 < strArgs.Length Then
                strAcct = strArgs(i + 1).ToUpper()
            End If
            If strArgs(i).ToLower = "/s" AndAlso i + 1 < strArgs.Length Then
                g_intSilentVendorCode = CInt(Val(strArgs(i + 1)))
                If g_intSilentVendorCode > 0 Then
                    g_blnRunSilent = True
                End If
            End If
        Next

        ' strAcct is Nothing when /a was not given.
        LoadAccounts(strAcct)

        ' The window is made before a silent transfer starts: under Mono a silent run that ends
        ' while the display is still being opened aborts the process.
        Dim frmWindow As New frmMain()
        ' A silent run starts the transfer before the message loop begins; the loop then runs
        ' until the transfer's cleanup exits the process.
        If g_blnRunSilent Then
            Try
                StartSilently()
            Catch ex As InvalidOperationException
                ' An InvalidOperationException turns the run into a normal interactive one; any
                ' other error ends the process with exit code 16.
                g_blnRunSilent = False
            Catch ex As Exception
                Environment.Exit(16)
            End Try
        End If
        Application.Run(frmWindow)
    End Sub

    ''' <summary>
    ''' Runs startup, then checks all claim files including rejects. One failed file adds
    ''' FileValidationFailed to the return code, but the transfer still starts, and only valid files
    ''' are sent.
    ''' </summary>
    Private Shared Sub StartSilently()
        Dim files As List(Of MX_FILE)

        Startup()

        files = GetUploadFiles(True)
        For Each fl As MX_FILE In files
            If fl.ValidStatus <> FileValidationResults.Success Then
                g_intReturnCode = g_intReturnCode Or SilentReturnCodes.FileValidationFailed
                Exit For
            End If
        Next
        ProcessMedXPress()
    End Sub

    ''' <summary>
    ''' Runs TransferThread on a thread-pool thread through the delegate's BeginInvoke and returns
    ''' at once. The delegate itself is passed as the state, so OnTransferThreadComplete can call
    ''' EndInvoke on it.
    ''' </summary>
    Friend Shared Sub ProcessMedXPress()
        Dim sa As New StringFunctionDelegate(AddressOf TransferThread)
        sa.BeginInvoke(AddressOf OnTransferThreadComplete, sa)
    End Sub

    ''' <summary>
    ''' Sends claims and then fetches reports, each in its own Try, so a send failure does not stop
    ''' the download. A False result adds SendFilesFailed or ReceiveFilesFailed to the return code,
    ''' while an exception is only logged. Returns both messages joined.
    ''' </summary>
    Private Shared Function TransferThread() As String
        Dim strResult As String = ""
        Dim strResponse As String = ""

        Try
            If Not SendClaimFiles(strResult) Then
                g_intReturnCode = g_intReturnCode Or SilentReturnCodes.SendFilesFailed
                AppUtil.WriteLog(strResult)
            End If
        Catch ex As Exception
            strResult &= "Error Sending Files: " & ex.Message
            AppUtil.WriteLog(strResult)
        End Try

        Try
            If Not GetReportFiles(strResponse) Then
                AppUtil.WriteLog(strResponse)
                g_intReturnCode = g_intReturnCode Or SilentReturnCodes.ReceiveFilesFailed
            End If
        Catch ex As Exception
            strResponse &= "Error Getting Reports: " & ex.Message
            AppUtil.WriteLog(strResponse)
        End Try

        Return strResult & strResponse
    End Function

    ''' <summary>
    ''' Collects the transfer's message (or an exception's text), processes the received reports,
    ''' then raises TransferCompleted. In a silent run CleanUpTransfer exits first, so the event is
    ''' not raised.
    ''' </summary>
    Private Shared Sub OnTransferThreadComplete(ar As IAsyncResult)
        Dim strResults As String
        Dim scur As StringFunctionDelegate
        Try
            scur = CType(ar.AsyncState, StringFunctionDelegate)
            strResults = scur.EndInvoke(ar)
        Catch ex As Exception
            strResults = "Error During File Transfer: " & ex.Message & vbNewLine
        End Try
        CleanUpTransfer(strResults)
        RaiseEvent TransferCompleted(strResults)
    End Sub

    ''' <summary>
    ''' Files everything now in RECEIVED through ProcessReportFiles with the decrypted account and
    ''' serial, and logs the result. A silent run then exits with the accumulated return code.
    ''' </summary>
    Private Shared Sub CleanUpTransfer(strTransferResults As String)
        Dim strProcessResults As String = ""
        Try
            ProcessReportFiles(Settings.AccountName.Decrypted, Settings.AccountSerial.Decrypted, strProcessResults)
            AppUtil.WriteLog(strProcessResults)
        Catch ex As Exception
            strProcessResults = "Error Processing Reports: " & ex.Message & vbNewLine
            AppUtil.WriteLog(strProcessResults)
        End Try

        If g_blnRunSilent Then
            Environment.Exit(g_intReturnCode)
        End If
    End Sub

End Class
