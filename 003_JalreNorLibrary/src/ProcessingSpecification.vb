' Holds a line number and an associated ascii text as a CSLA child object stored in an XML
' process_spec element. A ProcessingSpecificationList creates it with a fixed line number or loads
' it from an element. The list later calls Insert, Update or DeleteSelf with the target node, and
' the line number is the key used to find the element again. MarkOld and MarkNew keep IsNew in
' step with whether an element has been written.
Imports System.Xml

<Serializable()> _
Public Class ProcessingSpecification
    Inherits Csla.BusinessBase(Of ProcessingSpecification)

#Region " Business Methods "

    ''' <summary>
    ''' Defaults to 1 and has no setter. It changes only at creation or load, which keeps the key
    ''' used to find the element stable.
    ''' </summary>
    Private mlineNumber As Byte = 1
    ''' <summary>
    ''' Gets the Line value.
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, False)> _
    Public ReadOnly Property LineNumber() As Byte
        Get
            CanReadProperty("LineNumber", True)
            Return mlineNumber
        End Get
    End Property
    ''' <summary>
    ''' Gets or sets the Ascii value.
    ''' </summary>
    Private mascii As String = String.Empty
    Public Property Ascii() As String
        Get
            CanReadProperty("Ascii", True)
            Return mascii
        End Get
        Set(ByVal value As String)
            CanWriteProperty("Ascii", True)
            ' Nothing becomes an empty string, so mascii is never Nothing when Equals is called on
            ' it below.
            If value Is Nothing Then value = String.Empty
            If Not mascii.Equals(value) Then
                mascii = value
                PropertyHasChanged("Ascii")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets the unique ID value, Line#
    ''' </summary>
    ''' <returns>An <see cref="Object" /> representing Line.</returns>
    Protected Overrides Function GetIdValue() As Object
        ' The line number is the object's identity. ProcessingSpecificationList.Assign refuses
        ' duplicates, so it is unique within a list.
        Return mlineNumber
    End Function

    ''' <summary>
    ''' No rules are added, so the CheckRules calls elsewhere leave the object valid.
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()
        ' add/remove business rules

        MyBase.AddBusinessRules()
    End Sub

    Protected Overrides Sub AddAuthorizationRules()
        ' add/remove authorization rules
    End Sub

#End Region

#Region " Factory Methods "

    Friend Shared Function NewProcessingSpecification(ByVal lineNumber As Byte) As ProcessingSpecification

        Return New ProcessingSpecification(lineNumber)

    End Function

    Friend Shared Function GetProcessingSpecification(ByVal node As XmlNode) As ProcessingSpecification

        Return New ProcessingSpecification(node)

    End Function

    Private Sub New(ByVal lineNumber As Byte)
        ' require use of factory methods
        mlineNumber = lineNumber
        ' Validation runs before MarkAsChild; the object is a child afterwards and is saved
        ' through its list.
        ValidationRules.CheckRules()
        MarkAsChild()
    End Sub

    Private Sub New(ByVal node As XmlNode)
        ' require use of factory methods
        MarkAsChild()
        Fetch(node)
    End Sub

    ' loads a ProcessingSpecification object from the XML node
    Private Sub Fetch(ByVal node As XmlNode)
        ' Fields are loaded, then MarkOld clears IsNew and IsDirty so the object counts as
        ' unchanged, and then validation runs.
        FetchObject(node)
        MarkOld()
        ValidationRules.CheckRules()
        FetchChildren(node)
    End Sub

    Private Sub FetchObject(ByVal node As XmlNode)
        ' The line attribute is stored padded to at least two digits; see ExecuteInsert.
        mlineNumber = XMLFunctions.GetByte(node, "line")
        mascii = XMLFunctions.GetString(node, "ascii")
    End Sub

    Private Sub FetchChildren(ByVal node As XmlNode)
    End Sub

#End Region

#Region "Insert, Update & Delete ProcessingSpecification"

    ''' <summary>
    ''' Inserts a new <see cref="ProcessingSpecification" /> object in the document.
    ''' </summary>
    Friend Sub Insert(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As FormField, Optional ByVal CreateDesignSection As Boolean = False)

        ' Unchanged items are skipped unless CreateDesignSection asks for every item to be
        ' written.
        If Not Me.IsDirty AndAlso CreateDesignSection = False Then Exit Sub

        Dim newnode As XmlNode = document.CreateElement("process_spec")

        ExecuteInsert(newnode, document, parent)
        ' After MarkOld, IsNew is False, so the next save goes through Update.
        MarkOld()

        'save any child objects
        UpdateChildren(newnode, document)

        node.AppendChild(newnode)

    End Sub

    Private Sub ExecuteInsert(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As FormField)
        XMLFunctions.AddAttribute(node, document, "line", Format(Me.mlineNumber, "##00"))
        XMLFunctions.AddAttribute(node, document, "ascii", Me.mascii)
    End Sub

    ''' <summary>
    ''' Updates in the document all changes made to the <see cref="ProcessingSpecification" /> object.
    ''' </summary>
    Friend Sub Update(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As FormField)

        ' Only dirty objects are written. Unlike Insert, there is no design-section override here.
        If Not Me.IsDirty Then Exit Sub

        If MyBase.IsDirty Then
            ExecuteUpdate(node, document, parent)
            MarkOld()
        End If

        ' we're done

        ' update child objects
        UpdateChildren(node, document)

    End Sub

    Private Sub ExecuteUpdate(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As FormField)

        Dim mynode As XmlNode

        Dim query As String = "descendant::process_spec[@line=" & Me.mlineNumber & "]"

        mynode = node.SelectSingleNode(query)

        ' If no element has this line number, nothing is written and no new element is created.
        If Not mynode Is Nothing Then

            'found ProcessingSpecification, replace attributes
            XMLFunctions.SetAttribute(mynode, document, "line", Format(Me.mlineNumber, "##00"))
            XMLFunctions.SetAttribute(mynode, document, "ascii", Me.mascii)

        End If

    End Sub

    Private Sub UpdateChildren(ByVal node As XmlNode, ByVal document As XmlDocument)

    End Sub

    Friend Sub DeleteSelf(ByVal node As XmlNode, ByVal document As XmlDocument)
        ' Unchanged objects and objects never written (IsNew) have no element to remove.
        If Not Me.IsDirty Then Exit Sub
        If Me.IsNew Then Exit Sub

        ExecuteDelete(node, document)

        ' With its element gone, the object is marked new again.
        MarkNew()

    End Sub

    Private Sub ExecuteDelete(ByVal node As XmlNode, ByVal document As XmlDocument)

        Dim mynode As XmlNode
        Dim query As String
        With node
            query = "descendant::process_spec[@line=" & Me.mlineNumber.ToString() & "]"
            mynode = node.SelectSingleNode(query)
            If Not mynode Is Nothing Then
                .RemoveChild(mynode)
            End If
        End With

    End Sub

#End Region

End Class
