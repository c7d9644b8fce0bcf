' Holds one status and control record of 16-bit fields, two 32-bit record counters and fixed-width
' name fields. Visual Basic structures lay their fields out sequentially by default, so the
' declaration order is the layout: the Filler fields keep the positions of the fields that follow
' them. Moving, removing or resizing any field shifts every later offset.
Imports System.Runtime.InteropServices
Public Structure BELTEVAN_VPLUS_COMAREA
    ''' <summary>
    ''' Status and LastKey are both Short-based enums, so these fields take the same two bytes as
    ''' the Short fields around them.
    ''' </summary>
    Public EVStatus As Status
    Public Language As Short

    Public AreaLen As Short
    Public Filler1 As Short

    Public Mode As Short
    Public LastKey As LastKey
    Public NumErrs As Short
    Public WindowEnh As Short

    Public MultiUsage As Short
    Public LabelOption As Short
    ''' <summary>
    ''' ByValTStr with SizeConst 15 marshals the string as an inline 15-character buffer, and the
    ''' last slot holds the terminator, so at most 14 characters survive.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=15)> Public CFName As String
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1)> Public Filler2 As String
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=15)> Public NFName As String
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1)> Public Filler3 As String

    Public RepeatApp As Short

    Public FreezeApp As Short
    Public CFNumLines As Short
    Public DBufLen As Short
    Public BELTEVANTraceMode As Short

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
    ''' NumRecs and RecNum are the only 32-bit fields, so each takes twice the width of its
    ''' neighbours.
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
