''' <summary>
''' Identifies which remote service a transfer talks to.
''' </summary>
Public Enum WebServiceNames
    MedXpress
    MedXpressV2
    UpdateSystem
    ' The names the transfer code selects by: FileTransferService.asmx, FileTransferServiceV2.asmx, the US proxy.
    MR_SID_1 = MedXpress
    MX_UID_2 = MedXpressV2
    BradaRenV2 = MedXpressV2
    US_UID_2 = UpdateSystem
End Enum
