''' <summary>
''' Assembly-wide public string fields with no initial value, readable and writable by any code in
''' this project.
''' </summary>
Friend Module BradaRenDeclarations
 Public APP_PATH As String
 Public strAccountName As String
 Public strAccountSerial As String
End Module
