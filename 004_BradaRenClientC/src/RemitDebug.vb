''' <summary>
''' Keeps a module-wide Enabled switch that Print tests before handling text.
''' </summary>
Module RemitDebug

    Public Enabled As Boolean

    Sub Print(ByVal s As String)

        If Enabled Then

        End If

    End Sub

End Module
