''' <summary>
''' Identifies which remote service a transfer talks to.
''' </summary>
Public Enum WebServiceNames
    MedXpress
    MedXpressV2
    UpdateSystem
End Enum
