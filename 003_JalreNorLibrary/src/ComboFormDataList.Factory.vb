' EmptyList builds an unfilled list directly, while each GetFormDataList overload goes through the
' CSLA data portal, which runs DataPortal_Fetch with a Criteria holding the optional name prefix.
Imports System
<Serializable()> _
Partial Public Class ComboFormDataList
    Inherits Csla.ReadOnlyListBase(Of ComboFormDataList, FormDataInfo)

    Public Shared Function EmptyList() As ComboFormDataList

        Return New ComboFormDataList()

    End Function

    Public Shared Function GetFormDataList() As ComboFormDataList

        Return Csla.DataPortal.Fetch(Of ComboFormDataList)(New Criteria)

    End Function

    Public Shared Function GetFormDataList(ByVal FormName As String) As ComboFormDataList

        Return Csla.DataPortal.Fetch(Of ComboFormDataList)(New Criteria(FormName))

    End Function

    Private Sub New()

        ' Prevent direct creation.

    End Sub

End Class
