Imports System.IO
Imports BradaRen.ClientC
Imports BradaRen.ClientC.Common.Core
Imports Xunit

' Helpers: a reports folder for frmReports, the dialogs driven from inside their modal loop, and
' the PDFs the CUPS-PDF stand-in writes for each print (stubs/printer.sh).
Friend Module Printed

    ''' <summary>
    ''' A fresh reports folder holding the named sample files, set up as the current account's.
    ''' </summary>
    Public Function ReportsFolder(ParamArray strFiles() As String) As String
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "reports-" & Guid.NewGuid.ToString("N")) & "/"
        Directory.CreateDirectory(strFolder)
        For Each strFile As String In strFiles
            File.Copy(DataFile(strFile), strFolder & strFile)
            ' The samples' own dates are over three years old, so the list shows this one.
            File.SetLastWriteTime(strFolder & strFile, #1/15/2023 12:00:00 PM#)
        Next
        ALMEDOR.Settings = New AccountSettings() With {.ReportsPath = strFolder, .Show5010ReportWarning = False}
        ALMEDOR.CurrentAccount = New Account("REPORTSTEST")
        ' The carrier list the server would send: the payer of the samples (ISA06).
        If ALMEDOR.g_lstCarriers.Count = 0 Then
            ALMEDOR.g_lstCarriers.Add(New CarrierItem With {.ID = 1, .Code = 45, .Name = "ACME INSURANCE", .Enabled = True, .PayerID = New List(Of String) From {"SENDERID"}, .FileVersions = FileVersions.V5010})
        End If
        ' The runner's application base has no closing separator, which the program's own start
        ' has; CodeSource835 joins file names straight onto it.
        If Not ALMEDOR.APP_PATH.EndsWith("/") Then ALMEDOR.APP_PATH &= "/"
        Return strFolder
    End Function

    Public Function DataFile(strName As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", strName)
    End Function

    Public Function Find(Of T As Control)(ctl As Control, strName As String) As T
        Return DirectCast(ctl.Controls.Find(strName, True)(0), T)
    End Function

    Public Sub WaitFor(fnDone As Func(Of Boolean))
        Dim dteEnd As Date = Now.AddSeconds(30)
        Do Until fnDone() OrElse Now > dteEnd
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Assert.True(fnDone(), "timed out")
    End Sub

    ''' <summary>
    ''' Opens frmReports on the folder set up by ReportsFolder and waits until it has listed it.
    ''' </summary>
    Public Function OpenReports() As frmReports
        Dim frm As New frmReports
        frm.Show()
        WaitFor(Function() Find(Of Label)(frm, "lblAvailableFiles").Text.StartsWith("Available Files:"))
        Return frm
    End Function

    Public Sub SelectFile(frm As frmReports, strType As String)
        Dim lst As ListBox = Find(Of ListBox)(frm, "lstAvailableFiles")
        WaitFor(Function() lst.Items.Count > 0 AndAlso lst.Items.Cast(Of Object).All(Function(o) TypeOf o Is MX_FILE))
        lst.SelectedItem = lst.Items.Cast(Of MX_FILE).First(Function(tx) tx.FileType = strType)
    End Sub

    ''' <summary>
    ''' Runs fnOpen, which opens the report viewer modally, and drives the viewer from inside its
    ''' loop once its pages are counted; the viewer is then closed. Failures are raised here.
    ''' </summary>
    Public Sub InViewer(fnOpen As Action, fnDrive As Action(Of Form, LANTAVIA.PrintPreview))
        Dim exFailed As Exception = Nothing
        Dim tmr As New Timer With {.Interval = 250}
        AddHandler tmr.Tick, Sub()
                                 Dim frm As Form = Application.OpenForms.OfType(Of frmPreviewReport)().FirstOrDefault()
                                 If frm Is Nothing OrElse Not frm.Visible Then Return
                                 Dim pp = Find(Of LANTAVIA.PrintPreview)(frm, "PrintPreview1")
                                 If pp.PageCount = 0 Then Return
                                 tmr.Stop()
                                 Try
                                     fnDrive(frm, pp)
                                 Catch ex As Exception
                                     exFailed = ex
                                 End Try
                                 frm.Close()
                             End Sub
        tmr.Start()
        fnOpen()
        tmr.Dispose()
        If exFailed IsNot Nothing Then Throw New Exception("in the viewer", exFailed)
    End Sub

    ''' <summary>
    ''' Answers the next message box captioned strCaption with its strButton button (on the form or
    ''' one panel down, as frmFLMsgBox has them).
    ''' </summary>
    Public Sub Answer(strCaption As String, strButton As String)
        Dim tmr As New Timer With {.Interval = 250}
        AddHandler tmr.Tick, Sub()
                                 Dim frm As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = strCaption AndAlso f.Visible)
                                 If frm Is Nothing Then Return
                                 tmr.Dispose()
                                 frm.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(c.Controls.Cast(Of Control))).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = strButton).PerformClick()
                             End Sub
        tmr.Start()
    End Sub

    Public Sub ClickTool(pp As LANTAVIA.PrintPreview, strItem As String)
        Find(Of ToolStrip)(pp, "tsPrint").Items(strItem).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The CUPS-PDF output folder: ~/PDF of the user the jobs run as (from passwd, not $HOME).
    ''' </summary>
    Private Function PdfFolder() As String
        Dim strHome As String = File.ReadAllLines("/etc/passwd").First(Function(l) l.StartsWith(Environment.UserName & ":")).Split(":"c)(5)
        Return Path.Combine(strHome, "PDF")
    End Function

    ''' <summary>
    ''' Runs fnPrint, then waits for intCount new PDFs whose text holds strMarker, and returns each
    ''' one's pages (pdftotext's text split at form feeds), oldest first. The PDFs are deleted.
    ''' </summary>
    Public Function PrintedPdfs(intCount As Integer, strMarker As String, fnPrint As Action) As List(Of String())
        Dim strFolder As String = PdfFolder()
        Directory.CreateDirectory(strFolder)
        Dim lstBefore As New HashSet(Of String)(Directory.GetFiles(strFolder))
        Dim dctText As New Dictionary(Of String, String)
        fnPrint()
        Dim dteEnd As Date = Now.AddSeconds(60)
        Do While dctText.Count < intCount AndAlso Now < dteEnd
            Threading.Thread.Sleep(500)
            For Each strFile As String In Directory.GetFiles(strFolder, "*.pdf")
                If lstBefore.Contains(strFile) OrElse dctText.ContainsKey(strFile) Then Continue For
                Dim strText As String = PdfText(strFile)
                If strText IsNot Nothing AndAlso strText.Contains(strMarker) Then dctText(strFile) = strText
            Next
        Loop
        Assert.Equal(intCount, dctText.Count)
        Dim lstPages As New List(Of String())
        For Each strFile As String In dctText.Keys.OrderBy(Function(f) File.GetLastWriteTimeUtc(f))
            lstPages.Add(dctText(strFile).TrimEnd(ChrW(12)).Split(ChrW(12)))
            File.Delete(strFile)
        Next
        Return lstPages
    End Function

    ''' <summary>
    ''' The text with each run of spaces made one, so columns read as words.
    ''' </summary>
    Public Function Flat(strText As String) As String
        Return Text.RegularExpressions.Regex.Replace(strText, " +", " ")
    End Function

    ''' <summary>
    ''' Nothing while CUPS-PDF is still writing the file.
    ''' </summary>
    Private Function PdfText(strFile As String) As String
        Dim psi As New ProcessStartInfo("pdftotext", "-layout """ & strFile & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using prc As Process = Process.Start(psi)
            Dim strText As String = prc.StandardOutput.ReadToEnd()
            prc.WaitForExit()
            If prc.ExitCode <> 0 Then Return Nothing
            ' The PDF font joins "fi" and "ff" into ligatures.
            Return strText.Replace(ChrW(&HFB01), "fi").Replace(ChrW(&HFB00), "ff")
        End Using
    End Function

End Module
