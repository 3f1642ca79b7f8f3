' Three license durations numbered from 1, with a Guid attribute giving the enum a fixed COM
' identity.
Imports System.Runtime.InteropServices

<Guid("99DEF1C6-6EF2-486A-80F8-6E6E39A85FFE")> _
Public Enum LicenseDurationEnum

    Permanent = 1
    TimeLimited = 2
    Temporary = 3

End Enum
