' Criteria carries the fetch options for ComboFormDataList through the data portal: a form name
' used either as a name prefix or as the parent form, whether to read the CopyForm connection, and
' whether to select forms reproduced from the named form.
Partial Class ComboFormDataList
    Inherits Csla.ReadOnlyListBase(Of ComboFormDataList, FormDataInfo)


#Region "Criteria"

    ''' <summary>
    ''' Serializable so the data portal can pass it to DataPortal_Fetch.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public FormName As String
        Public CopyFrom As Boolean
        Public GetChildren As Boolean
        Public Sub New()
            Me.FormName = String.Empty
            Me.GetChildren = False
            Me.CopyFrom = False
        End Sub

        Public Sub New(ByVal FormName As String)

            Me.FormName = FormName
            Me.GetChildren = False
            Me.CopyFrom = False

        End Sub

        Public Sub New(ByVal CopyFrom As Boolean)

            Me.CopyFrom = True
            Me.FormName = String.Empty

        End Sub

        Public Sub New(ByVal FormName As String, ByVal GetChildren As Boolean)

            Me.FormName = FormName
            Me.GetChildren = GetChildren

        End Sub
    End Class

#End Region

End Class
