Imports System.Runtime.InteropServices

''' <summary>
'''   Enumeration for license type.
''' </summary>
''' <remarks></remarks>
<Guid("C2B5D6BE-C392-441F-9F93-FBD29F4F47C7")> _
Public Enum LicenseTypeEnum

    ''' <summary>
    ''' Zero is left unnamed, so a default value is neither type.
    ''' </summary>
    HostLocked = 1
    Floating = 2

End Enum
