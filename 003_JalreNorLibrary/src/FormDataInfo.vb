' Holds one form's id, name, change alias and change pointer as a read-only CSLA object. An
' instance comes either from an XML form node, with its values read through XMLFunctions, or from
' a name plus an optional alias and pointer, with the id fixed at 0. FormDataList creates one from
' each form node it keeps during its fetch.
Imports System.Xml
Imports Csla

<Serializable()> _
Public Class FormDataInfo
    Inherits ReadOnlyBase(Of FormDataInfo)
#Region " Business Properties and Methods "
    Private mid As Short = 0
    Private mname As String = String.Empty
    Private mChangeAlias As String = String.Empty
    Private mChangePointer As String = String.Empty

    <System.ComponentModel.DataObjectField(True, False)> _
    Public ReadOnly Property Id() As Short
        Get
            ' Passing True makes the CSLA check throw, rather than return False, when reading is
            ' not allowed.
            CanReadProperty("Id", True)
            Return mid
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            CanReadProperty("Name", True)
            Return mname
        End Get
    End Property

    Public ReadOnly Property ChangeAlias() As String
        Get
            CanReadProperty("ChangeAlias", True)
            Return mChangeAlias
        End Get
    End Property

    Public ReadOnly Property ChangePointer() As String
        Get
            CanReadProperty("ChangePointer", True)
            Return mChangePointer
        End Get
    End Property

    ' used to define the key value for the object
    Protected Overloads Overrides Function GetIdValue() As Object
        ' The id serves as the object's key value, so objects built from a name alone all have key
        ' 0.
        Return mid
    End Function

#End Region

#Region " Authorization Rules "

    Protected Overrides Sub AddAuthorizationRules()
    End Sub

#End Region

#Region " Data Access "

    Friend Shared Function GetFormDataInfo(ByVal node As XmlNode) As FormDataInfo
        Return New FormDataInfo(node)
    End Function

    Private Sub New()
    End Sub

    Friend Sub New(ByVal node As XmlNode)
        Fetch(node)
    End Sub

    Friend Sub New(ByVal Name As String, _
        Optional ByVal ChangeAlias As String = "", _
        Optional ByVal ChangePointer As String = "")
        Fetch(Name, ChangeAlias, ChangePointer)
    End Sub

    Private Sub Fetch(ByVal node As XmlNode)
        FetchObject(node)
        FetchChildren(node)
    End Sub

    Private Sub FetchObject(ByVal node As XmlNode)
        ' Each of the four values is read on its own from the node, and XMLFunctions decides what
        ' a missing value becomes.
        mid = XMLFunctions.GetShort(node, "id")
        mname = XMLFunctions.GetString(node, "name")
        mChangeAlias = XMLFunctions.GetString(node, "change_alias")
        mChangePointer = XMLFunctions.GetString(node, "change_pointer")
    End Sub

    Private Sub FetchChildren(ByVal node As XmlNode)
        ' no children
    End Sub

    ''' <summary>
    ''' Builds an entry that does not come from the file: the id is 0, and the alias and pointer
    ''' default to empty strings.
    ''' </summary>
    Private Sub Fetch(ByVal Name As String, ByVal ChangeAlias As String, ByVal ChangePointer As String)
        mid = 0
        mname = Name
        mChangeAlias = ChangeAlias
        mChangePointer = ChangePointer
    End Sub

#End Region ' Data Access

End Class
