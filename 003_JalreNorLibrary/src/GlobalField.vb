' Holds one global field entry (name, length, type and initial value) as a CSLA editable object
' that is read from and written to an XML document instead of a database. Instances come from the
' DataPortal factories, or from the Friend factories when a list reads global_field elements. The
' owning list later calls Insert, Update or DeleteSelf with a target node and the GlobalData
' parent. That parent's CreateDesignSection flag forces a write even for unchanged items. MarkOld
' and MarkNew keep IsNew in step with whether the object has an element in the document.
Imports System.Xml

<Serializable()> _
Public Class GlobalField
    Inherits Csla.BusinessBase(Of GlobalField)

#Region " Business Methods "

    ''' <summary>
    ''' Starts as an empty string so the Equals call in the setter works before any name has been
    ''' assigned.
    ''' </summary>
    Private mFieldName As String = String.Empty
    ''' <summary>
    ''' Gets or sets the FieldName value.
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, False)> _
    Public Property FieldName() As String
        Get
            ' CSLA authorization check. With the True flag it throws when reading is denied, but
            ' AddAuthorizationRules adds no rules here.
            CanReadProperty("FieldName", True)
            Return mFieldName
        End Get
        Set(ByVal value As String)
            CanWriteProperty("FieldName", True)
            ' A change is raised only when the value really differs, so assigning the same name
            ' leaves IsDirty untouched. PropertyHasChanged marks the object dirty and reruns the
            ' FieldName rules.
            If Not mFieldName.Equals(value) Then
                mFieldName = value
                PropertyHasChanged("FieldName")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the Length value.
    ''' </summary>
    Private mLength As Short = 0
    ''' <summary>
    ''' Stored as a Short and written to XML with ToString. The IntegerMinValue rule requires at
    ''' least 1, so the default 0 leaves a new object invalid until Length is set.
    ''' </summary>
    Public Property Length() As Short
        Get
            CanReadProperty("Length", True)
            Return mLength
        End Get
        Set(ByVal value As Short)
            CanWriteProperty("Length", True)
            If Not mLength.Equals(value) Then
                mLength = value
                PropertyHasChanged("Length")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the Type value.
    ''' </summary>
    Private mType As String = String.Empty
    Public Property Type() As String
        Get
            CanReadProperty("Type", True)
            Return mType
        End Get
        Set(ByVal value As String)
            CanWriteProperty("Type", True)
            ' Nothing is turned into an empty string, so mType is never Nothing when Equals is
            ' called on it below.
            If value Is Nothing Then value = String.Empty
            If Not mType.Equals(value) Then
                mType = value
                PropertyHasChanged("Type")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the Init value.
    ''' </summary>
    Private mInit As String = String.Empty
    Public Property [Init]() As String
        Get
            CanReadProperty("Init", True)
            Return mInit
        End Get
        Set(ByVal value As String)
            CanWriteProperty("Init", True)
            ' Same normalisation as Type: Nothing is stored as an empty string.
            If value Is Nothing Then value = String.Empty
            If Not mInit.Equals(value) Then
                mInit = value
                PropertyHasChanged("Init")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the Global Field Name.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        ' The field name serves as the object's CSLA identity. GlobalFieldList.Assign refuses
        ' duplicate names, so it is unique within a list.
        Return mFieldName
    End Function

    ''' <summary>
    ''' FieldName must be present and pass both custom checks. Type must be present, at most 6
    ''' characters, and pass FieldType. Length must be at least 1, and Init at most 80 characters.
    ''' CheckRules evaluates all of them on creation and load, and each property change reruns that
    ''' property's rules.
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()
        ' add/remove business rules
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, "FieldName")
        ValidationRules.AddRule(AddressOf CustomRules.CheckFieldNameLength, "FieldName")
        ValidationRules.AddRule(AddressOf CustomRules.CheckValidName, "FieldName")

        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, "Type")
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, New Csla.Validation.CommonRules.MaxLengthRuleArgs("Type", 6))
        ValidationRules.AddRule(AddressOf CustomRules.FieldType, "Type")

        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.IntegerMinValue, New Csla.Validation.CommonRules.IntegerMinValueRuleArgs("Length", 1))

        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, New Csla.Validation.CommonRules.MaxLengthRuleArgs("Init", 80))

        MyBase.AddBusinessRules()
    End Sub

    Protected Overrides Sub AddAuthorizationRules()
        ' add/remove authorization rules
    End Sub

    ''' <summary>
    ''' All four permission functions return True, so the SecurityException branches in the
    ''' factories and in Save cannot be reached as written.
    ''' </summary>
    Public Shared Function CanGetObject() As Boolean
        Return True
    End Function

    Public Shared Function CanAddObject() As Boolean
        Return True
    End Function

    Public Shared Function CanEditObject() As Boolean
        Return True
    End Function

    Public Shared Function CanDeleteObject() As Boolean
        Return True
    End Function


#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Kept private so objects are made only through the factory methods; the DataPortal uses it
    ''' before calling DataPortal_Create.
    ''' </summary>
    Private Sub New()
        ' require use of factory methods
    End Sub

    ''' <summary>
    ''' Returns a new <see cref="GlobalField" /> object.
    ''' </summary>
    ''' <param name="fieldName">The FieldName value locates the new <see cref="GlobalField" /> object.</param>
    Public Shared Function NewGlobalField(ByVal fieldName As String) As GlobalField
        If Not CanAddObject() Then
            Throw New System.Security.SecurityException("User not authorized to add a GlobalField")
        End If

        ' Goes through the CSLA DataPortal. Because of the RunLocal attribute, DataPortal_Create
        ' runs locally with this criteria.
        Return Csla.DataPortal.Create(Of GlobalField)(New Criteria(fieldName))
    End Function

    Public Shared Function NewGlobalField() As GlobalField
        If Not CanAddObject() Then
            Throw New System.Security.SecurityException("User not authorized to add a GlobalField")
        End If

        ' The empty Criteria leaves FieldName as an empty string, so the new object starts with
        ' its StringRequired rule broken.
        Return Csla.DataPortal.Create(Of GlobalField)(New Criteria())
    End Function

    ''' <summary>
    ''' Returns an existing <see cref="GlobalField" /> object.
    ''' </summary>
    ''' <param name="fieldName">The FieldName value locates the existing <see cref="GlobalField" /> object.</param>
    Public Shared Function GetGlobalField(ByVal fieldName As String) As GlobalField
        If Not CanGetObject() Then
            Throw New System.Security.SecurityException("User not authorized to view a GlobalField")
        End If

        Return Csla.DataPortal.Fetch(Of GlobalField)(New Criteria(fieldName))
    End Function

    ''' <summary>
    ''' Deletes an existing <see cref="GlobalField" /> object.
    ''' </summary>
    ''' <param name="fieldName">The FieldName value locates the existing <see cref="GlobalField" /> object.</param>
    Public Shared Sub DeleteGlobalField(ByVal fieldName As String)
        If Not CanDeleteObject() Then
            Throw New System.Security.SecurityException("User not authorized to remove a GlobalField")
        End If

        Csla.DataPortal.Delete(New Criteria(fieldName))
    End Sub

    ''' <summary>
    ''' Saves the <see cref="GlobalField" /> object.
    ''' </summary>
    Public Overrides Function Save() As GlobalField
        ' The permission checks run before CSLA's Save. Deleted objects are tested for delete
        ' rights and new ones for add rights. Edit rights are tested whenever neither earlier
        ' branch threw.
        If Me.IsDeleted AndAlso Not CanDeleteObject() Then
            Throw New System.Security.SecurityException("User not authorized to remove a GlobalField")
        ElseIf Me.IsNew AndAlso Not CanAddObject() Then
            Throw New System.Security.SecurityException("User not authorized to add a GlobalField")
        ElseIf Not CanEditObject() Then
            Throw New System.Security.SecurityException("User not authorized to update a GlobalField")
        End If
        Return MyBase.Save()
    End Function

#End Region

#Region " Privates "

    ''' <summary>
    ''' Marks the object as a child so it is saved through its parent collection. CheckRules fills
    ''' the broken-rules list at once; for example, a new field with Length 0 is invalid from the
    ''' start.
    ''' </summary>
    Private Sub New(ByVal fieldName As String)
        ' require use of factory methods
        MarkAsChild()
        mFieldName = fieldName
        ValidationRules.CheckRules()
    End Sub

    ''' <summary>
    ''' Builds a child from an existing global_field element. Fetch marks it old, so the list later
    ''' updates it rather than inserting it.
    ''' </summary>
    Private Sub New(ByVal node As XmlNode)
        ' require use of factory methods
        MarkAsChild()
        Fetch(node)
    End Sub

    Friend Shared Function NewGlobalFieldChild(ByVal fieldName As String) As GlobalField
        Return New GlobalField(fieldName)
    End Function

    Friend Shared Function NewGlobalFieldChild() As GlobalField
        ' The empty name leaves the FieldName rules broken until a name is assigned.
        Return New GlobalField(String.Empty)
    End Function

    Friend Shared Function GetGlobalFieldChild(ByVal node As XmlNode) As GlobalField
        Return New GlobalField(node)
    End Function

    ' called to create a new GlobalField
    <Csla.RunLocal()> _
    Private Overloads Sub DataPortal_Create(ByVal criteria As Criteria)
        ' The created object is marked as a child too, so objects from NewGlobalField are child
        ' objects like those from NewGlobalFieldChild.
        mFieldName = criteria.FieldName
        MarkAsChild()
        ValidationRules.CheckRules()
    End Sub

    ' loads a GlobalField object from the XML node
    Private Sub Fetch(ByVal node As XmlNode)
        ' The order matters. Fields are loaded first, then MarkOld clears IsNew and IsDirty so the
        ' object counts as unchanged, and only then are the loaded values validated.
        FetchObject(node)
        MarkOld()
        ValidationRules.CheckRules()
    End Sub

    Private Sub FetchObject(ByVal node As XmlNode)
        ' These attribute names (name, length, type, init) must match the ones ExecuteInsert and
        ' ExecuteUpdate write.
        Me.mFieldName = XMLFunctions.GetString(node, "name")
        Me.mLength = XMLFunctions.GetShort(node, "length")
        Me.mType = XMLFunctions.GetString(node, "type")
        Me.mInit = XMLFunctions.GetString(node, "init")

    End Sub

    Private Sub FetchChildren(ByVal node As XmlNode)
    End Sub

#End Region

#Region "Insert, Update & Delete GlobalField"

    ''' <summary>
    ''' Inserts a new <see cref="GlobalField" /> object in the document.
    ''' </summary>
    Friend Sub Insert(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As GlobalData)

        ' Unchanged fields are skipped unless the parent is building a design section, in which
        ' case every field is written out.
        If Not Me.IsDirty AndAlso parent.CreateDesignSection = False Then Exit Sub

        ' The new element is filled and the object marked old before the element is appended as
        ' the last child of node.
        Dim newnode As XmlNode = document.CreateElement("global_field")
        ExecuteInsert(newnode, document)
        ' MarkOld sets IsNew to False, so the next save of the list calls Update for this object
        ' instead of inserting it again.
        MarkOld()

        UpdateChildren(newnode, document)
        node.AppendChild(newnode)

    End Sub

    Private Sub ExecuteInsert(ByVal node As XmlNode, ByVal document As XmlDocument)
        XMLFunctions.AddAttribute(node, document, "name", Me.mFieldName)
        XMLFunctions.AddAttribute(node, document, "length", Me.mLength.ToString())
        XMLFunctions.AddAttribute(node, document, "type", Me.mType)
        XMLFunctions.AddAttribute(node, document, "init", Me.mInit)
    End Sub

    ''' <summary>
    ''' Updates in the document all changes made to the <see cref="GlobalField" /> object.
    ''' </summary>
    Friend Sub Update(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As GlobalData)

        ' Same skip rule as Insert. Past this point the object is dirty or a design section is
        ' being built.
        If Not Me.IsDirty AndAlso parent.CreateDesignSection = False Then Exit Sub

        If Me.IsDirty OrElse parent.CreateDesignSection = True Then
            ExecuteUpdate(node, document, parent)
            MarkOld()
        End If

        ' we're done

        UpdateChildren(node, document)

    End Sub

    Private Sub ExecuteUpdate(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As GlobalData)

        Dim mynode As XmlNode

        ' In a normal save, the element is located by name anywhere beneath node and its
        ' attributes are rewritten. The lookup uses the current FieldName, so it matches only an
        ' element whose name attribute equals that value. When CreateDesignSection is True the
        ' search is skipped.
        If Not parent.CreateDesignSection = True Then

            Dim query As String = "descendant::global_field[@name='" & Me.mFieldName & "']"

            mynode = node.SelectSingleNode(query)

            If Not mynode Is Nothing Then

                'found global field, replace attributes

                XMLFunctions.SetAttribute(mynode, document, "name", Me.mFieldName)
                XMLFunctions.SetAttribute(mynode, document, "length", Me.mLength.ToString())
                XMLFunctions.SetAttribute(mynode, document, "type", Me.mType)
                XMLFunctions.SetAttribute(mynode, document, "init", Me.mInit)

                Exit Sub
            End If
        End If

        ' Reached when no matching element exists or a design section is being created. A new
        ' global_field element with all four attributes is appended to node.
        mynode = document.CreateElement("global_field")
        XMLFunctions.AddAttribute(mynode, document, "name", Me.mFieldName)
        XMLFunctions.AddAttribute(mynode, document, "length", Me.mLength.ToString())
        XMLFunctions.AddAttribute(mynode, document, "type", Me.mType)
        XMLFunctions.AddAttribute(mynode, document, "init", Me.mInit)

        node.AppendChild(mynode)

    End Sub

    Private Sub UpdateChildren(ByVal node As XmlNode, ByVal document As XmlDocument)

    End Sub

    ''' <summary>
    ''' Unchanged objects and objects never written (IsNew) have no element to remove, so nothing is
    ''' done for them.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal node As XmlNode, ByVal document As XmlDocument)
        If Not Me.IsDirty Then Exit Sub
        If Me.IsNew Then Exit Sub

        Try

            Dim mynode As XmlNode
            Dim query As String = "descendant::global_field[@name='" & Me.mFieldName & "']"
            ' The element is looked up by the current name. If none matches, nothing is removed
            ' and no error is raised.
            mynode = node.SelectSingleNode(query)

            If Not mynode Is Nothing Then
                node.RemoveChild(mynode)
            End If

        Catch
            Throw
        End Try


        ' With its element gone, the object is marked new again so a later save would insert it.
        MarkNew()

    End Sub

#End Region

#Region " Data Access "

    ''' <summary>
    ''' Criteria for <see cref="GlobalField" /> objects.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria

        ''' <summary>
        ''' Locates a <see cref="GlobalField" /> object.
        ''' </summary>
        Public FieldName As String = String.Empty

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Carries the name from the factory methods through the DataPortal; the parameterless
        ''' constructor leaves it as an empty string.
        ''' </summary>
        Public Sub New(ByVal fieldName As String)
            Me.FieldName = fieldName

        End Sub

    End Class

#End Region

End Class
