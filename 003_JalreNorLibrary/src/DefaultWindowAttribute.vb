Imports Csla
Imports System.Configuration
#If CODE_ACCESS_SECURITY Then
Imports System.Security.Permissions
#End If

''' <summary>
''' A VO that stores all Global Window Attributes defaults.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class DefaultWindowAttribute
    Inherits BusinessBase(Of DefaultWindowAttribute)

#Region " Business Properties "

    ''' <summary>
    ''' Is the default halfbright.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Halfbright() As Boolean
        Get
            ' CanReadProperty is called with True, so a caller without read rights gets an
            ' exception instead of a False return.
            CanReadProperty("Halfbright", True)
            Return mhalfbright
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Halfbright", True)
            ' Assigning the value it already holds does not call PropertyHasChanged. IsDirty
            ' then stays False, and Update can skip the registry write.
            If Not mhalfbright.Equals(Value) Then
                mhalfbright = Value
                PropertyHasChanged("Halfbright")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The default inverse value.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Inverse() As Boolean
        Get
            CanReadProperty("Inverse", True)
            Return minverse
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Inverse", True)
            If Not minverse.Equals(Value) Then
                minverse = Value
                PropertyHasChanged("Inverse")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The default underline value.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Underline() As Boolean
        Get
            CanReadProperty("Underline", True)
            Return munderline
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Underline", True)
            If Not munderline.Equals(Value) Then
                munderline = Value
                PropertyHasChanged("Underline")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The default blink value.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Blink() As Boolean
        Get
            CanReadProperty("Blink", True)
            Return mblink
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Blink", True)
            If Not mblink.Equals(Value) Then
                mblink = Value
                PropertyHasChanged("Blink")
            End If
        End Set
    End Property

#End Region

#Region " Business Methods "

    '''<Summary>
    ''' Override the get id value method to return the id of the object.
    ''' This method is used by the Equals to verify if two objects are
    ''' identical
    ''' </Summary>
    Protected Overrides Function GetIdValue() As Object

        ' Every instance returns the same id, so CSLA's Equals treats any two
        ' DefaultWindowAttribute objects as the same object.
        Return 1

    End Function

#End Region

#Region " Validation Rules "

    ''' <summary>
    ''' Method to add custom rules to the object
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddCustomRules()

    End Sub

    ''' <summary>
    ''' Method to add shared common rules that are the same for all 
    ''' instances of this object type
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddSharedCustomRules()

    End Sub

    ''' <summary>
    ''' Called by the framework to add rules to this object instance. 
    ''' Do not call this method, it is called automatically when necessary
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub AddInstanceBusinessRules()

        ' add rules for all instances of this object
        AddCustomRules()

        ' add rules specific to just this object instance
        MyBase.AddInstanceBusinessRules()

    End Sub

    ''' <summary>
    ''' Method to add shared common rules that are the same for all 
    ''' instances of this object type
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddSharedCommonRules()

    End Sub

    ''' <summary>
    ''' Called by the framework to add rules to this object type.
    ''' Do not call this method, it is called automatically when necessary
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub AddBusinessRules()

        ' Common rules are added before custom rules, and both before the base rules, so the
        ' base rules are checked last.
        AddSharedCommonRules()
        AddSharedCustomRules()
        MyBase.AddBusinessRules()

    End Sub
#End Region

#Region " Authorization Rules "

    ''' <summary>
    ''' Called by the framework to add authorization rules to this object type.
    ''' Do not call this method, it is called automatically when necessary
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub AddAuthorizationRules()

    End Sub

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Called by the GlobalData Collection to return a new DefaultWindowAttribute object.
    ''' </summary>    
    ''' <returns>A newly created DefaultWindowAttribute</returns>
    ''' <remarks></remarks>
    Friend Shared Function NewDefaultWindowAttribute() As DefaultWindowAttribute

        ' A new object is loaded from the application settings, not the registry. Because
        ' Fetch calls MarkOld, it starts clean and not new.
        Return New DefaultWindowAttribute(New Criteria(True))

    End Function

    ''' <summary>
    ''' Called by the GlobalData Collection object to return an  object
    ''' </summary>    
    ''' <returns>A newly filled DefaultWindowAttribute object.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDefaultWindowAttribute(ByVal ReadFromConfig As Boolean) As DefaultWindowAttribute

        ' ReadFromConfig True reads the application settings. False reads the "Window
        ' Attribute" registry values.
        Return New DefaultWindowAttribute(New Criteria(ReadFromConfig))

    End Function

    ''' <summary>
    ''' The constructor is placed as private creating a singleton pattern.
    ''' Object could be a root otherwise so private was not applied.
    ''' Object must be updated first before accessing it's public itens.    
    ''' </summary>        
    ''' <remarks></remarks>
    Private Sub New(ByVal Criteria As Criteria)

        ' Fetch the child
        Fetch(Criteria)

        'call mark old and reload the rules
        ValidationRules.CheckRules()

        'mark it as child
        MarkAsChild()

    End Sub

    ''' <summary>
    ''' Loads the object from the configuration or the registry.
    ''' </summary>    
    ''' <param name="Criteria">An user data filled structure representing
    ''' the class.</param>    
    ''' <remarks></remarks>
    Private Sub Fetch(ByVal Criteria As Criteria)

        'get the VO.
        FetchObject(Criteria.ReadFromConfig)

        'mark as old
        MarkOld()

        'call mark old and reload the rules
        ValidationRules.CheckRules()

    End Sub

    ''' <summary>
    ''' THe VO.
    ''' </summary>    
    ''' <remarks></remarks>
    Private Sub FetchObject(ByVal ReadFromConfig As Boolean)

        ' Each setting must hold text that VB can convert to Boolean, such as True, False or a
        ' number where 0 is False. Other text throws InvalidCastException.
        If ReadFromConfig Then

            'retrieve from app.config                
            mhalfbright = CType(ConfigurationManager.AppSettings("window_halfbright"), Boolean)
            ' The keys are window_inverse, window_underline and window_blink, each read on its
            ' own. Reading one setting never changes how another is read.
            minverse = CType(ConfigurationManager.AppSettings("window_inverse"), Boolean)
            munderline = CType(ConfigurationManager.AppSettings("window_underline"), Boolean)
            mblink = CType(ConfigurationManager.AppSettings("window_blink"), Boolean)

        Else

            'retrieve from the registry
            mhalfbright = RegistryFunctions.GetBoolean("Window Attribute", "Halfbright", "")
            ' These values live under the same "Window Attribute" name that ExecuteInsert,
            ' ExecuteUpdate and ExecuteDelete write to. Renaming one side breaks the round
            ' trip.
            minverse = RegistryFunctions.GetBoolean("Window Attribute", "Inverse", "")
            munderline = RegistryFunctions.GetBoolean("Window Attribute", "Underline", "")
            mblink = RegistryFunctions.GetBoolean("Window Attribute", "Blink", "")
        End If

    End Sub

    ''' <summary>
    ''' Insert the values in the registry.
    ''' </summary>    
    ''' <remarks></remarks>
    Friend Sub Insert()

        'this will insert just the object skiping children.
        ExecuteInsert()

        'mark the object as old after inserting
        MarkOld()

        'insert children
        UpdateChildren(True)

    End Sub

    ''' <summary>
    ''' Inserts the object into the registry.    
    ''' </summary>    
    ''' <remarks></remarks>
    Private Sub ExecuteInsert()
        ' Insert writes the same four values as ExecuteUpdate. An object saved through either
        ' path reads back identically.
        RegistryFunctions.SetBooleanAttribute("Window Attribute", "Halfbright", mhalfbright, "")
        RegistryFunctions.SetBooleanAttribute("Window Attribute", "Inverse", minverse, "")
        RegistryFunctions.SetBooleanAttribute("Window Attribute", "Underline", munderline, "")
        RegistryFunctions.SetBooleanAttribute("Window Attribute", "Blink", mblink, "")

    End Sub

    ''' <summary>
    ''' Update the existing values in the registry.
    ''' </summary>
    ''' <param name="TransferToRegistry">A boolean value indicating if it's an
    ''' synchronization operation or a normal update.</param>    
    ''' <remarks></remarks>
    Friend Sub Update(ByVal TransferToRegistry As Boolean)

        'If no operation is needed then skip
        If Not Me.IsDirty AndAlso Not TransferToRegistry Then Exit Sub

        'Update
        If MyBase.IsDirty OrElse TransferToRegistry Then

            ' TransferToRegistry forces the write even when nothing changed. This lets values
            ' loaded from the application settings be copied into the registry as they are.
            ExecuteUpdate()

            ' MarkOld clears IsDirty, so a second Update without TransferToRegistry does
            ' nothing.
            MarkOld()

        End If

        ' Runs even when the object's own write was skipped. It receives the same
        ' TransferToRegistry flag.
        UpdateChildren(TransferToRegistry)


    End Sub
    ''' <summary>
    ''' Updates a Global DefaultWindowAttribute object.
    ''' </summary> 
    ''' <remarks></remarks>
    Private Sub ExecuteUpdate()
        ' Update the object.
        RegistryFunctions.SetBooleanAttribute("Window Attribute", "Halfbright", mhalfbright, "")
        RegistryFunctions.SetBooleanAttribute("Window Attribute", "Inverse", minverse, "")
        RegistryFunctions.SetBooleanAttribute("Window Attribute", "Underline", munderline, "")
        RegistryFunctions.SetBooleanAttribute("Window Attribute", "Blink", mblink, "")

    End Sub

    ''' <summary>
    ''' Update children (if any).
    ''' </summary>    
    ''' <remarks></remarks>
    Private Sub UpdateChildren(ByVal TransferToRegistry As Boolean)

    End Sub

    ''' <summary>
    ''' Delete a Global DefaultWindowAttribute object.
    ''' </summary>    
    ''' <remarks></remarks>
    Friend Sub DeleteSelf()

        'There is no delete logic here. register entry will be
        'deleted only they are deleted.
        If Not Me.IsDirty Then Exit Sub

        'we don't need to remove itens from the registry before deleting
        'if it's new then there is nothin to remove from the registry 
        If IsNew Then Exit Sub
        'remove
        ExecuteDelete()
        'mark it as new
        MarkNew()
    End Sub

    ''' <summary>    
    ''' Delete the object.
    ''' </summary>    
    ''' <remarks></remarks>
    Private Sub ExecuteDelete()
        ' Delete resets each value to False in the registry instead of removing it. A later
        ' fetch from the registry reads them back as False.
        RegistryFunctions.SetBooleanAttribute("Window Attribute", "Halfbright", False, "")
        RegistryFunctions.SetBooleanAttribute("Window Attribute", "Inverse", False, "")
        RegistryFunctions.SetBooleanAttribute("Window Attribute", "Underline", False, "")
        RegistryFunctions.SetBooleanAttribute("Window Attribute", "Blink", False, "")

    End Sub

#End Region

#Region " Properties And Methods "

#Region " Properties "

    ''' <summary>
    ''' All four default to False. An object built without a fetch shows no attribute set.
    ''' </summary>
    Dim mhalfbright As Boolean = False
    Dim minverse As Boolean = False
    Dim munderline As Boolean = False
    Dim mblink As Boolean = False

#End Region

#Region " Methods "

#End Region

#End Region

#Region " Nested Classes "

    ''' <summary>
    ''' Serializable structure for passing objects between boundaries.
    ''' </summary>    
    ''' <remarks></remarks>
    <Serializable()> _
    Private Class Criteria
        ''' <summary>
        ''' Decides where FetchObject reads: True for the application settings, False for the
        ''' registry.
        ''' </summary>
        Public ReadFromConfig As Boolean = False
        Public Sub New(ByVal ReadFromConfig As Boolean)
            Me.ReadFromConfig = ReadFromConfig
        End Sub
    End Class

#End Region

End Class
