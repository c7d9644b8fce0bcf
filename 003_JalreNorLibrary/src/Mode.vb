''' <summary>
''' File-open modes; unlike LastKey and Status, this enum keeps the default Integer size.
''' </summary>
Public Enum Mode
    NewFile = 0
    OldFile = 1
    EraseOldFile = 2
    PurgeOldFile = 3
    CreateOrAppend = 4
End Enum
