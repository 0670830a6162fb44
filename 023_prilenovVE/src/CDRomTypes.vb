''' <summary>
''' VM Client DevicesCollection Types 
''' </summary>
Public Enum CDRomTypes As Byte

    ''' <summary>
    ''' No CDRom Drive configured
    ''' </summary>
    NoCDRomDVDDrive

    ''' <summary>
    ''' IDE
    ''' </summary>
    IDE

    ''' <summary>
    ''' SCSI
    ''' </summary>
    SCSI

End Enum
