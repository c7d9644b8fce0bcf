' Loads a read-only list of FormDataInfo entries for one form name through the CSLA DataPortal.
' DataPortal_Fetch fills an XmlDocument from ConnectionManager under the "FormsFile" tag. It then
' keeps each "form" element whose name matches and that is not logically deleted. Contains looks
' an entry up by its change alias.
Option Strict Off

Imports System.Xml
Imports Csla

<Serializable()> _
Public Class FormChangeList
    Inherits Csla.ReadOnlyListBase(Of FormChangeList, FormDataInfo)


    <Serializable()> _
    Private Class Criteria
        Public FormName As String

        Public Sub New(ByVal FormName As String)
            Me.FormName = FormName
        End Sub
    End Class

    ''' <summary>
    ''' Returns the index of the entry with this alias, or -1 when no alias matches.
    ''' </summary>
    Public Function Contains(ByVal ChangeAlias As String) As Integer
        Dim li As FormDataInfo
        For i As Integer = 0 To Me.Count - 1
            li = Me(i)
            If li.ChangeAlias.Equals(ChangeAlias) Then
                Return i
            End If
        Next
        Return -1
    End Function


    Public Shared Function EmptyList() As FormChangeList
        Return New FormChangeList()
    End Function

    Public Shared Function GetChangeList(ByVal FormName As String) As FormChangeList
        ' The Criteria object carries the form name to DataPortal_Fetch.
        Return DataPortal.Fetch(Of FormChangeList)(New Criteria(FormName))
    End Function

    Private Sub New()
        ' prevent direct creation
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Dim DBFileTag As String = "FormsFile"

        ' avoid raising events during deserialization
        Me.RaiseListChangedEvents = False
        ' The list is unlocked so Add can work during loading, and it is locked again at the end.
        MyBase.IsReadOnly = False

        Dim Document As XmlDocument
        Document = New XmlDocument
        Dim bLoaded As Boolean = ConnectionManager.GetConnection(Document, DBFileTag)

        ' loop through each FormChangeItems and load instances in our ChangeList
        Dim xForms As XmlNodeList = Document.SelectNodes("//forms/form")
        Dim xForm As XmlElement
        Dim xFormNode As XmlNode
        For Each xFormNode In xForms
            xForm = xFormNode
            ' Form elements with no name, or with a different name, are skipped. The comparison is
            ' exact and case-sensitive.
            If Not xForm.HasAttribute("name") OrElse xForm.GetAttribute("name") <> criteria.FormName Then
                Continue For
            End If
            ' A form is kept when the logically_deleted attribute is missing or is "0". Any other
            ' value, such as "1", leaves it out.
            If xForm.HasAttribute("logically_deleted") = False OrElse xForm.Attributes("logically_deleted").Value = "0" Then
                Dim fd As New FormDataInfo(xFormNode)
                Me.Add(fd)
            End If
        Next

        MyBase.IsReadOnly = True
        ' turn events back on
        Me.RaiseListChangedEvents = True

        Document = Nothing
    End Sub


End Class
