' Fills the read-only form list from an XML document already opened in ConnectionManager under
' FormsFile or CopyForm. Four fixed entries always come first, followed by one FormDataInfo per
' form element that the criteria select.
Imports System.Xml

Partial Public Class ComboFormDataList
    Inherits Csla.ReadOnlyListBase(Of ComboFormDataList, FormDataInfo)

#Region "Data Access"
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)

        Dim ConnectionName As String = "FormsFile"
        If criteria.CopyFrom Then ConnectionName = "CopyForm"

        ' List-change events and IsReadOnly are lifted only while items are added; both are
        ' restored at the end.
        MyBase.RaiseListChangedEvents = False
        Me.IsReadOnly = False
        Dim item As FormDataInfo

        item = New FormDataInfo("$END", "", "")
        Me.Add(item)
        item = New FormDataInfo("$HEAD", "", "")
        Me.Add(item)
        item = New FormDataInfo("$REFRESH", "", "")
        Me.Add(item)
        item = New FormDataInfo("$RETURN", "", "")
        Me.Add(item)

        Dim Document As New XmlDocument
        ' If no connection by that name exists, Document stays empty, SelectNodes finds nothing,
        ' and only the four fixed entries remain.
        Dim ConnectionExist As Boolean = ConnectionManager.GetConnection(Document, ConnectionName)

        Dim NodeList As XmlNodeList
        Dim XPathString As String = String.Empty
        If criteria.FormName.Length > 0 Then
            ' GetChildren matches forms whose reproduced_from equals the name; otherwise the name
            ' is a prefix, e.g. "ORD" matches ORDER1 and ORDHEAD.
            If criteria.GetChildren Then
                XPathString = "//forms/form[@reproduced_from='" + criteria.FormName + "']"
            Else
                XPathString = "//forms/form[starts-with(@name, '" & criteria.FormName & "')]"
            End If
        Else
            XPathString = "//forms/form"
        End If
        NodeList = Document.SelectNodes(XPathString)

        For Each node As XmlNode In NodeList
            Dim nodeElement As XmlElement = CType(node, XmlElement)
            ' Skips forms marked logically_deleted with any value other than "0", and any form
            ' that carries a change_pointer.
            If Not nodeElement.HasAttribute("logically_deleted") OrElse nodeElement.Attributes("logically_deleted").Value = "0" Then
                If Not nodeElement.HasAttribute("change_pointer") Then

                    item = New FormDataInfo(node)
                    MyBase.Add(item)
                End If
            End If
        Next


        Me.IsReadOnly = True
        MyBase.RaiseListChangedEvents = True

        Document = Nothing

    End Sub
#End Region

End Class
