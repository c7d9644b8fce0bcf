''' <summary>
''' Sixteen-bit code for the last key: Enter is 0, and function keys 1 to 8 keep their own number.
''' </summary>
Public Enum LastKey As Short
    EnterKey = 0
    FunctionKey1 = 1
    FunctionKey2 = 2
    FunctionKey3 = 3
    FunctionKey4 = 4
    FunctionKey5 = 5
    FunctionKey6 = 6
    FunctionKey7 = 7
    FunctionKey8 = 8
End Enum
