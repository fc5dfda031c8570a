''' <summary>
''' Holds the settings for one installer page: its panel, its step, its title text, and for each of
''' three buttons whether it is enabled, its caption and its click handler. By default the buttons
''' read Cancel/Prev/Next and are all enabled, and the handlers are Nothing until assigned.
''' </summary>
Public Class InstallerPanel
    Public Property InstallerStep As Installer.Steps
    Public Property Text As String
    Public Property Panel As Panel
    Public Property ButtonOneEnabled As Boolean = True
    Public Property ButtonTwoEnabled As Boolean = True
    Public Property ButtonThreeEnabled As Boolean = True
    Public Property ButtonOneText As String = "Ca&ncel"
    Public Property ButtonTwoText As String = "&Prev"
    Public Property ButtonThreeText As String = "&Next"
    Public Property ButtonOne_Click As Button_Click_Delegate
    Public Property ButtonTwo_Click As Button_Click_Delegate
    Public Property ButtonThree_Click As Button_Click_Delegate

    Public Sub New(pnl As Panel, insStep As Installer.Steps)
        Me.Panel = pnl
        Me.InstallerStep = insStep
    End Sub

    Public Delegate Sub Button_Click_Delegate(sender As Object, e As EventArgs)
End Class
