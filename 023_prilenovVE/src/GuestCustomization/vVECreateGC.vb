Imports prileno.tools.net

Namespace GuestCustomization

  Public Interface IVECustomizeGuestOsWizardPage

    ReadOnly Property GuestOsFamily As GuestOsFamily

  End Interface


  ''' <summary>
  ''' choice of support guest OS type
  ''' </summary>
  Public Enum GuestOsFamily As Integer
    ''' <summary>
    ''' Windows is zero, so an unassigned GuestOsFamily reads as Windows, not Unsupported.
    ''' </summary>
    Windows = 0
    Unsupported = 1
  End Enum

  ''' <summary>
  ''' choice of computer naming mode
  ''' </summary>
  Public Enum ComputerNamingMode As Integer
    UseComputerName = 0
    UseVirtualMachineName = 1
  End Enum

  ''' <summary>
  ''' choice of server license mode
  ''' </summary>
  Public Enum GuestServerLicenseMode As Integer
    perSeat = 0
    perServer = 1
  End Enum

  ''' <summary>
  ''' choice of way the ipaddress is retrieved
  ''' </summary>
  Public Enum ObtainIPAddress As Integer
    ''' <summary>
    ''' Zero is DHCP here and in ObtainDNSServerAddress, so an unset value means DHCP.
    ''' </summary>
    DynamicalViaDHCP = 0
    StaticalFromGeneralTab = 1
  End Enum

  ''' <summary>
  ''' choice of way the DNS server address is retrieved
  ''' </summary>
  Public Enum ObtainDNSServerAddress As Integer
    DynamicalViaDHCP = 0
    StaticalFromTemplate = 1
  End Enum

End Namespace
