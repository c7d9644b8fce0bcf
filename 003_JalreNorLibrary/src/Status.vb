''' <summary>
''' Sixteen-bit status codes for EVStatus: zero means success, read failures run from 151 to 155,
''' and field errors run from 500 to 503 plus 606.
''' </summary>
Public Enum Status As Short
    GoodVStatus = 0
    NoSuchVForm = 1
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
