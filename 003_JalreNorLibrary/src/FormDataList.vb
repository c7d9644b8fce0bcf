' Loads read-only lists of form entries from an XML forms source through the CSLA data portal.
' Each shared factory wraps its arguments in a Criteria object. DataPortal_Fetch uses that object
' to choose the data source and an XPath query, then adds a FormDataInfo for each selected form
' that is not logically deleted and has no change_pointer. Contains searches an already loaded
' list by name, and optionally by alias.
Imports System.Xml
Imports Csla

<Serializable()> _
Public Class FormDataList
    Inherits ReadOnlyListBase(Of FormDataList, FormDataInfo)
#Region " Methods "

    ''' <summary>
    ''' Returns the index of the first item with this name. With the default "Unchanged", the alias
    ''' is ignored; otherwise it must match too. No match returns -1.
    ''' </summary>
    Public Overloads Function Contains(ByVal Name As String, Optional ByVal ChangeAlias As String = "Unchanged") As Integer
        For index As Integer = 0 To Count - 1
            Dim item As FormDataInfo = Me(index)
            If item.Name.Equals(Name) Then
                ' Example: with items (Tax, A) and (Tax, B), Contains("Tax") returns 0 and
                ' Contains("Tax", "B") returns 1.
                If ChangeAlias = "Unchanged" Then
                    Return index
                End If
                If ChangeAlias = item.ChangeAlias Then
                    Return index
                End If
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Built directly, with no data portal call and no XML read.
    ''' </summary>
    Public Shared Function EmptyList() As FormDataList
        Return New FormDataList()
    End Function

#End Region

#Region " Data Access "

    Public Shared Function GetFormDataList() As FormDataList

        Return DataPortal.Fetch(Of FormDataList)(New Criteria)
    End Function

    Public Shared Function GetCopyFromList() As FormDataList

        Return DataPortal.Fetch(Of FormDataList)(New Criteria(True))
    End Function

    Public Shared Function GetFormDataList(ByVal FormName As String) As FormDataList

        Return DataPortal.Fetch(Of FormDataList)(New Criteria(FormName))

    End Function

    Public Shared Function GetFormsChildren(ByVal FormName As String) As FormDataList

        Return DataPortal.Fetch(Of FormDataList)(New Criteria(FormName, True))

    End Function

    Private Sub New()
        ' require use of factory methods
    End Sub

    Friend Shared Function XPathLiteral(ByVal value As String) As String
        If value Is Nothing Then value = String.Empty
        If Not value.Contains("'") Then Return "'" & value & "'"
        If Not value.Contains("""") Then Return """" & value & """"
        Return "concat('" & value.Replace("'", "', ""'"", '") & "')"
    End Function

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Dim DataSource As String = "FormsFile"

        ' Copy lists read the CopyForm source, and its connection is refreshed before the document
        ' is loaded.
        If criteria.CopyFrom Then
            DataSource = "CopyForm"
            ConnectionManager.RefreshConnection(DataSource)
        End If

        '' Allow object population and disable IsDirty tracking
        Me.RaiseListChangedEvents = False
        ' ReadOnlyListBase rejects Add while IsReadOnly is True, so it is lifted for the load and
        ' set back once all items are added.
        IsReadOnly = False

        Dim doc As XmlDocument = New XmlDocument
        Dim result As Boolean = ConnectionManager.GetConnection(doc, DataSource)

        Dim nodes As XmlNodeList
        Dim sXPath As String = String.Empty

        ' The query depends on the criteria. No name returns every form. GetChildren returns forms
        ' whose reproduced_from equals the name. Otherwise the name is a prefix, so Tax also
        ' returns Tax2.
        If criteria.FormName.Length > 0 Then
            If criteria.GetChildren Then
                sXPath = "//forms/form[@reproduced_from=" & XPathLiteral(criteria.FormName) & "]"
            Else
                sXPath = "//forms/form[starts-with(@name, " & XPathLiteral(criteria.FormName) & ")]"
            End If
        Else
            sXPath = "//forms/form"
        End If

        nodes = doc.SelectNodes(sXPath)
        Dim element As XmlElement
        Dim node As XmlNode
        For Each node In nodes
            element = CType(node, XmlElement)
            ' A form counts as active when logically_deleted is absent or exactly 0. Records that
            ' have a change_pointer are left out as well.
            If Not element.HasAttribute("logically_deleted") OrElse element.Attributes("logically_deleted").Value = "0" Then
                If Not element.HasAttribute("change_pointer") Then
                    Dim obj As FormDataInfo = New FormDataInfo(node)
                    Me.Add(obj)
                End If
            End If
        Next
        IsReadOnly = True
        Me.RaiseListChangedEvents = True
        doc = Nothing

    End Sub

#End Region

#Region " Criteria "

    ''' <summary>
    ''' Marked Serializable because the data portal carries it to the fetch.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria

        Public FormName As String = String.Empty
        Public CopyFrom As Boolean
        Public GetChildren As Boolean = False
        Public IncludeLogicallyDeleted As Boolean = False

        Public Sub New()
            CopyFrom = False
        End Sub

        Public Sub New(ByVal FormName As String)
            Me.FormName = FormName
            CopyFrom = False
        End Sub

        ''' <summary>
        ''' Only GetCopyFromList uses this constructor. FormName stays empty, so the whole copy
        ''' source is listed.
        ''' </summary>
        Public Sub New(ByVal CopyFrom As Boolean)
            Me.CopyFrom = True
        End Sub

        Public Sub New(ByVal FormName As String, ByVal GetChildren As Boolean)
            Me.FormName = FormName
            Me.GetChildren = GetChildren
        End Sub

    End Class

#End Region ' Criteria

End Class
