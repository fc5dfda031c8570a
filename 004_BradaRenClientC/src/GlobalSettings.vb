Imports System.Xml

''' <summary>
''' Options for the whole program, not for one account, read from GlobalSettings.xml in the
''' program's folder. A user sets &lt;DebugFlag&gt;true&lt;/DebugFlag&gt; there to send the
''' ClientServices and MedXpressV2 calls to this machine (http://localhost/...).
''' </summary>
Public Class GlobalSettings
    Private Const FILE_NAME As String = "GlobalSettings.xml"

    Public Shared Property DebugFlag As Boolean

    ''' <summary>
    ''' The callers read DebugFlag through the type, or through ALMEDOR.GlobalSettings, whose getter
    ''' VB does not run for a Shared member, so the file is read at the type's first use.
    ''' </summary>
    Shared Sub New()
        Call New GlobalSettings().Load()
    End Sub

    ''' <summary>
    ''' A missing file leaves every option off.
    ''' </summary>
    Public Sub Load()
        Dim strFile As String = IO.Path.Combine(ALMEDOR.APP_PATH, FILE_NAME)
        If Not IO.File.Exists(strFile) Then Return
        DebugFlag = XmlConvert.ToBoolean(XElement.Load(strFile).Element("DebugFlag").Value)
    End Sub
End Class
