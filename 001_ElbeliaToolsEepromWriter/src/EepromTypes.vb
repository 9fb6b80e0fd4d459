''' <summary>
''' Declares the progress and text callback signatures, plus device type codes 0 to 2 and a separate
''' unknown code 9999.
''' </summary>
Public Delegate Sub UpdateProgressBarEventHandler(ByVal update As UpdateEventStructure)
Public Delegate Sub UpdateTextInfoEventHandler(ByVal text As String)

Public Enum TDeviceTyp
    Standart = 0
    Typ_160 = 1
    Typ_XM120 = 2
    Typ_Unkown = 9999
End Enum
