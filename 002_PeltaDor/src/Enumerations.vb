''' <summary>
''' Mirrors C# EVStatus structure
''' </summary>
''' <remarks></remarks>
Public Enum Status As Short
    ''' <summary>
    ''' The values are As Short so the EVStatus field stays two bytes in BELTEVAN_VPLUS_COMAREA.
    ''' </summary>
    GoodVStatus = 0          '/* 0 => Good VStatus */
    NoSuchVForm = 1          '/* 1 => The specified VSTATUS error */
    ReadFailed1 = 151
    ReadFailed2 = 152
    ReadFailed3 = 153
    ReadFailed4 = 154
    ReadFailed5 = 155
    ReadTimedOut = 160
    BadFieldNo1 = 500
    BadFieldNo2 = 501
    BadFieldData = 502
    FieldIsEmpty = 503
    BadFieldName = 606
End Enum

''' <summary>
''' The values come from declaration order starting at 0. Inserting a member shifts every later code
''' stored in the LastKey field.
''' </summary>
Public Enum LastKey As Short ' shows the last key that was pressed
    EnterKey         ' equals 0
    FunctionKey1     ' equals 1
    FunctionKey2     ' equals 2
    FunctionKey3     ' equals 3
    FunctionKey4     ' equals 4
    FunctionKey5     ' equals 5
    FunctionKey6     ' equals 6
    FunctionKey7     ' equals 7
    FunctionKey8     ' equals 8
End Enum

''' <summary>
''' This enum is Integer-based while BELTEVAN_VPLUS_COMAREA.Mode is Short. The values 0 to 4 follow
''' declaration order.
''' </summary>
Public Enum Mode As Integer ' Modes  
    NewFile          '/* This mode indicates that a new file is to be created */
    OldFile          '/* This mode indicates an old file is to be referenced */
    EraseOldFile     '/* This mode indicates an old file is to be deleted from disk */
    PurgeOldFile     '/* This mode indicates an old file is to be purged from disk */
    CreateOrAppend   '/* This mode indicates an old file is to be referenced,
                     '   or if not found, to be created */
End Enum
