' Bundles the content and display settings for a report preview: what to show (file type, name,
' data), how to show it (zoom, orientation, font, title) and where to center it. The constructor
' takes the file type, data and center point and gives every other property a starting value.
#Region " MedXPress.ClientC Namespace "
#End Region

Public Class PreviewOptions
	''' <summary>
	''' Each member has an explicit value, so its number stays the same even if members are
	''' reordered.
	''' </summary>
	Public Enum ZoomModeSettings
		zmPage = 0
		zmPercentage = 1
		zmPageWidth = 2
		zmStretch = 3
		zmThumbnail = 4
	End Enum


	Public Enum PRINT_FILE_TYPE
		UNKNOWN = 0
		ERA = 1
		ca277 = 2
		ACK997 = 3
		ACK999 = 4
		TXT = 5
		MXC702 = 6
	End Enum

	Public Enum PrintOrientations
		Portrait = 0
		Landscape = 1
	End Enum


	Public Const DEFAULT_CAPTION As String = "Report Preview"

	Public Property FileType As PRINT_FILE_TYPE

	Public Property FileName As String
	Public Property FileData As String

	Public Property ZoomLevel As Integer

	Public Property Maximized As Boolean

	Public Property ZoomMode As ZoomModeSettings

	Public Property PrintOnly As Boolean

	Public Property Font As System.Drawing.Font

	Public Property Orientation As PrintOrientations

	Public Property FormattedEDI As Boolean

	Public Property Title As String

	Public Property PageBreakText As String

	Public Property ClaimIndex As Integer

	'Center point may be passed to try to center the preview
	Public Property CenterPoint As System.Drawing.Point


	''' <summary>
	''' Maximized and PageBreakText are not set here, so they keep their type defaults of False and
	''' Nothing.
	''' </summary>
	Public Sub New(ftFileType As PRINT_FILE_TYPE, strFileData As String, pCenterpoint As Point)
		FileType = ftFileType
		FileName = ""
		FileData = strFileData
		ZoomLevel = 150
		CenterPoint = pCenterpoint
		ZoomMode = ZoomModeSettings.zmPercentage
		PrintOnly = False
		Font = Nothing
		Orientation = PrintOrientations.Portrait
		FormattedEDI = False
		Title = DEFAULT_CAPTION
		ClaimIndex = -1
	End Sub

End Class
