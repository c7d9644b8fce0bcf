' Holds the default display attributes for fields as a CSLA child business object: the four text
' attributes plus a Security flag. The values come from the field_* appSettings keys or from the
' "Field Attribute" registry section. The choice depends on the Criteria that the factory methods
' build and the private constructor hands to Fetch. Insert, Update and DeleteSelf write all five
' flags back to that registry section. DeleteSelf writes False rather than removing anything, and
' no business or authorization rules are registered.
Imports System.Configuration
Imports JalreNor.Library.RegistryFunctions

<Serializable()> _
Public Class DefaultFieldAttribute
  Inherits Csla.BusinessBase(Of DefaultFieldAttribute)

#Region "Business Methods"

  ' Boolean attribute properties on text
  Private mhalfbright As Boolean = False
  ''' <summary>
  ''' Each accessor checks read or write permission with True, which throws when access is denied.
  ''' The setter calls PropertyHasChanged, marking the object dirty, only when the new value
  ''' differs.
  ''' </summary>
  Public Property Halfbright() As Boolean
    Get
      CanReadProperty("Halfbright", True)
      Return mhalfbright
    End Get
    Set(ByVal Value As Boolean)
      CanWriteProperty("Halfbright", True)
      If Not mhalfbright.Equals(Value) Then
        mhalfbright = Value
        PropertyHasChanged("Halfbright")
      End If
    End Set
  End Property
  Private minverse As Boolean = False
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
  Private munderline As Boolean = False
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
  Private mblink As Boolean = False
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
  ''' <summary>
  ''' Security is loaded, saved and reset in the same way as the four text attributes.
  ''' </summary>
  Private msecurity As Boolean = False
  Public Property Security() As Boolean
    Get
      CanReadProperty("Security", True)
      Return msecurity
    End Get
    Set(ByVal Value As Boolean)
      CanWriteProperty("Security", True)
      If Not msecurity.Equals(Value) Then
        msecurity = Value
        PropertyHasChanged("Security")
      End If
    End Set
  End Property
#End Region

#Region "Validation Rules"

  ''' <summary>
  ''' Every instance reports the same id, 1, which CSLA uses for equality.
  ''' </summary>
  Protected Overrides Function GetIdValue() As Object
    Return 1
  End Function

  Private Sub AddCustomRules()
  End Sub
  Private Sub AddSharedCustomRules()
    ' AddCustomRules above, instead of adding custom rules here
  End Sub

  ''' <summary>
  ''' The empty custom hook runs before the base class adds its own instance rules.
  ''' </summary>
  Protected Overrides Sub AddInstanceBusinessRules()
    AddCustomRules()
    MyBase.AddInstanceBusinessRules()
  End Sub
  Private Sub AddSharedCommonRules()
  End Sub
  Protected Overrides Sub AddBusinessRules()
    AddSharedCommonRules()
    AddSharedCustomRules()
    MyBase.AddBusinessRules()
  End Sub

  Protected Overrides Sub AddAuthorizationRules()
  End Sub

#End Region

#Region "Factory Methods"

  ''' <summary>
  ''' A new object always takes its values from the config file.
  ''' </summary>
  Friend Shared Function NewDefaultFieldAttribute() As DefaultFieldAttribute
    ' create a new object, using the appropriate criteria
    Return New DefaultFieldAttribute(New Criteria(True))
  End Function

  ''' <summary>
  ''' Only the value of ReadFromConfig is used: True reads appSettings, and False reads the
  ''' registry.
  ''' </summary>
  Friend Shared Function GetDefaultFieldAttribute(ByRef ReadFromConfig As Boolean) As DefaultFieldAttribute
    ' create an object, using the appropriate criteria
    Return New DefaultFieldAttribute(New Criteria(ReadFromConfig))
  End Function

  ''' <summary>
  ''' Fetch loads the values and marks the object old, so it starts clean; MarkAsChild comes last.
  ''' </summary>
  Private Sub New(ByVal Criteria As Criteria)
    Fetch(Criteria)
    ValidationRules.CheckRules()
    MarkAsChild()
  End Sub

  Private Overloads Sub Fetch(ByVal Criteria As Criteria)
    FetchObject(Criteria.ReadFromConfig)
    MarkOld()
    ValidationRules.CheckRules()
  End Sub

  ''' <summary>
  ''' Each config value must be text that converts to Boolean, such as True or False; the registry
  ''' branch reads the same five names under "Field Attribute".
  ''' </summary>
  Private Sub FetchObject(ByVal ReadFromConfig As Boolean)
    ' if ReadFromConfig is true - read values from .config file
    ' else read values from the Registry
    If ReadFromConfig Then
      mhalfbright = CType(ConfigurationManager.AppSettings.Item("field_halfbright"), Boolean)
      minverse = CType(ConfigurationManager.AppSettings.Item("field_Inverse"), Boolean)
      munderline = CType(ConfigurationManager.AppSettings.Item("field_underline"), Boolean)
      mblink = CType(ConfigurationManager.AppSettings.Item("field_blink"), Boolean)
      msecurity = CType(ConfigurationManager.AppSettings.Item("field_security"), Boolean)
    Else
      mhalfbright = RegistryFunctions.GetBoolean("Field Attribute", "Halfbright", "")
      minverse = RegistryFunctions.GetBoolean("Field Attribute", "Inverse", "")
      munderline = RegistryFunctions.GetBoolean("Field Attribute", "Underline", "")
      mblink = RegistryFunctions.GetBoolean("Field Attribute", "Blink", "")
      msecurity = RegistryFunctions.GetBoolean("Field Attribute", "Security", "")
    End If
  End Sub

  ''' <summary>
  ''' Writes all five flags and marks the object old; UpdateChildren has nothing to do.
  ''' </summary>
  Friend Sub Insert()
    ExecuteInsert()
    MarkOld()
    ' update child objects
    UpdateChildren(True)

  End Sub

  Private Sub ExecuteInsert()
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "halfbright", mhalfbright, "")
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "inverse", minverse, "")
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "underline", munderline, "")
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "blink", mblink, "")
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "Security", msecurity, "")
  End Sub

  ''' <summary>
  ''' TransferToRegistry forces a write even when nothing changed. A clean object with the flag
  ''' False returns before anything is written or UpdateChildren runs.
  ''' </summary>
  Friend Sub Update(ByVal TransferToRegistry As Boolean)
    If Not IsDirty And Not TransferToRegistry Then Exit Sub
    If MyBase.IsDirty OrElse TransferToRegistry Then
      ExecuteUpdate()
      MarkOld()
    End If

    UpdateChildren(TransferToRegistry)
  End Sub

  Private Sub ExecuteUpdate()
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "Halfbright", mhalfbright, "")
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "Inverse", minverse, "")
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "Underline", munderline, "")
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "Blink", mblink, "")
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "Security", msecurity, "")
  End Sub

  ''' <summary>
  ''' Empty hook; this object has no children to save.
  ''' </summary>
  Private Sub UpdateChildren(ByVal TransferToRegistry As Boolean)
  End Sub

  ''' <summary>
  ''' A clean object, or one that is already new, is left alone. Otherwise all five registry values
  ''' are reset to False, and MarkNew lets a later Insert write them again.
  ''' </summary>
  Friend Sub DeleteSelf()
    If Not IsDirty Then Exit Sub

    If Me.IsNew Then Exit Sub

    ' tell the object to delete itself
    ExecuteDelete()
    MarkNew()
  End Sub

  Private Sub ExecuteDelete()
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "Halfbright", False, "")
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "Inverse", False, "")
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "Underline", False, "")
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "Blink", False, "")
    RegistryFunctions.SetBooleanAttribute("Field Attribute", "Security", False, "")
  End Sub

#End Region

#Region "Nested Class Criteria"

  ''' <summary>
  ''' Carries only the source flag from the factory methods to Fetch.
  ''' </summary>
  <Serializable()> _
  Private Class Criteria
    Public ReadFromConfig As Boolean = False
    Public Sub New(ByVal ReadFromConfig As Boolean)
      Me.ReadFromConfig = ReadFromConfig
    End Sub
  End Class

#End Region

End Class
