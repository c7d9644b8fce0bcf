''' <summary>
''' Field order, types and string sizes fix the marshalled byte layout. Do not reorder, resize or
''' remove fields, fillers included.
''' </summary>
Public Structure BELTEVAN_VPLUS_COMAREA
    ''' <summary>
    ''' Status and LastKey have a Short underlying type, so each takes two bytes like the fields
    ''' around it.
    ''' </summary>
    Public EVStatus As Status
    Public Language As Short
    Public AreaLen As Short
    Public Filler1 As Short
    Public Mode As Short
    Public LastKey As PeltaDor.LastKey
    Public NumErrs As Short
    Public WindowEnh As Short
    Public MultiUsage As Short
    Public LabelOption As Short
    ''' <summary>
    ''' ByValTStr with SizeConst 15 marshals a fixed 15-character buffer whatever the string's
    ''' length.
    ''' </summary>
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, sizeConst:=15)> _
    Public CFName As String
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, sizeConst:=1)> _
    Public Filler2 As String
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, sizeConst:=15)> _
    Public NFName As String
    <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, sizeConst:=1)> _
    Public Filler3 As String
    Public RepeatApp As Short
    Public FreezeApp As Short
    Public CFNumLines As Short
    Public DBufLen As Short
    ''' <summary>
    ''' This field reuses a filler slot, so it must stay Short to keep later offsets.
    ''' </summary>
    Public BELTEVANTraceMode As Short 'This was using a filler
    Public LookAhead As Short
    Public DeleteFlag As Short
    Public ShowControl As Short
    Public Filler5 As Short
    Public PrintFilNum As Short
    Public FilErrNum As Short
    Public ErrFilNum As Short
    Public FormStoreSize As Short
    Public ScreenMaintenance As Short
    Public Filler7 As Short
    Public Filler8 As Short

    ''' <summary>
    ''' NumRecs and RecNum are the only 4-byte Integer fields. All others are 2-byte Short.
    ''' </summary>
    Public NumRecs As Integer
    Public RecNum As Integer
    Public Filler9 As Short
    Public Filler10 As Short
    Public TermFNum As Short
    Public Filler11 As Short
    Public Filler12 As Short
    Public Filler13 As Short
    Public Filler14 As Short
    Public Filler15 As Short
    Public Retries As Short
    Public TermOptions As Short
    Public Environ As Short
    Public ReadTimer As Short
    Public Identifier As Short
    Public LabelInfo As Short
End Structure
