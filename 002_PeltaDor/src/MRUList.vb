Imports JalreNor.Library

''' <summary>
''' The recently opened forms files, listed in the File menu above Exit, newest first: as many
''' as RegistryData.MRUFileList, kept between runs in the registry. Clicking one raises OpenFile.
''' </summary>
Public Class MRUList

    Public Event OpenFile(ByVal file_name As String)

    Private mMenu As ToolStripMenuItem
    Private mFiles As New List(Of String)
    Private mItems As New List(Of ToolStripItem)

    Public Sub New(ByVal menu As ToolStripMenuItem)
        mMenu = menu
        For index As Integer = 1 To RegistryData.GetRegistryData.MRUFileList
            Dim fileName As String = RegistryFunctions.GetString("MRUList", "File" & index)
            If fileName.Length > 0 Then mFiles.Add(fileName)
        Next
        ShowFiles()
    End Sub

    Public Sub Add(ByVal fileName As String)
        Dim max As Integer = RegistryData.GetRegistryData.MRUFileList
        mFiles.Remove(fileName)
        mFiles.Insert(0, fileName)
        If mFiles.Count > max Then mFiles.RemoveRange(max, mFiles.Count - max)
        For index As Integer = 1 To mFiles.Count
            RegistryFunctions.SetStringAttribute("MRUList", "File" & index, mFiles(index - 1))
        Next
        ShowFiles()
    End Sub

    Private Sub ShowFiles()
        For Each item As ToolStripItem In mItems
            mMenu.DropDownItems.Remove(item)
        Next
        mItems.Clear()
        If mFiles.Count = 0 Then Exit Sub
        For index As Integer = 0 To mFiles.Count - 1
            Dim item As New ToolStripMenuItem("&" & (index + 1) & " " & mFiles(index))
            item.Tag = mFiles(index)
            AddHandler item.Click, AddressOf FileClick
            mItems.Add(item)
        Next
        mItems.Add(New ToolStripSeparator)
        ' The files go just above the last item, Exit.
        For Each item As ToolStripItem In mItems
            mMenu.DropDownItems.Insert(mMenu.DropDownItems.Count - 1, item)
        Next
    End Sub

    Private Sub FileClick(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent OpenFile(CStr(CType(sender, ToolStripItem).Tag))
    End Sub

End Class
