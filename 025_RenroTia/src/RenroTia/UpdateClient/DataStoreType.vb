' Defines two kinds of data store as an enumeration: User (0) and Shared (1).
Namespace RenroTia.UpdateClient
Public Enum DataStoreType
    User = 0
    [Shared] = 1
End Enum
End Namespace
