''' <summary>
''' Keeps settings shared across the whole process: three name-length limits that start at 15, and
''' five field-attribute flags plus an MRU count that start at False and zero. Callers read them
''' through the shared read-only properties. The two SetBELTEVANDefinitions overloads are the only
''' writers: one sets the flags and the MRU count, and the other sets the lengths. Every member is
''' shared, so a call to either overload changes what all later readers in the process see.
''' Serializing an instance does not carry these shared fields with it.
''' </summary>
<Serializable()> _
Public Class BELTEVANDefinitions

#Region " Type Constants "

    ''' <summary>
    ''' The default of 15 stays in force until the Short overload of SetBELTEVANDefinitions replaces
    ''' it.
    ''' </summary>
    Private Shared mFieldNameLength As Integer = 15
    Private Shared mFormNameLength As Integer = 15
    Private Shared mFKeyLabelLength As Integer = 15

#End Region

#Region " Type Variables "

    Private Shared mFieldAttributeInverse As Boolean = False
    Private Shared mFieldAttributeHalfbright As Boolean = False
    Private Shared mFieldAttributeUnderline As Boolean = False
    Private Shared mFieldAttributeBlink As Boolean = False
    Private Shared mFieldAttributeSecurity As Boolean = False
    Private Shared mMRUFileList As Integer = 0

#End Region

#Region " Properties "

    Public Shared ReadOnly Property FieldNameLength() As Integer
        Get
            Return mFieldNameLength
        End Get
    End Property

    Public Shared ReadOnly Property FormNameLength() As Integer
        Get
            Return mFormNameLength
        End Get
    End Property

    Public Shared ReadOnly Property FKeyLabelLength() As Integer
        Get
            Return mFKeyLabelLength
        End Get
    End Property

    Public Shared ReadOnly Property FieldAttributeInverse() As Boolean
        Get
            Return mFieldAttributeInverse
        End Get
    End Property

    Public Shared ReadOnly Property FieldAttributeHalfbright() As Boolean
        Get
            Return mFieldAttributeHalfbright
        End Get
    End Property

    Public Shared ReadOnly Property FieldAttributeUnderline() As Boolean
        Get
            Return mFieldAttributeUnderline
        End Get
    End Property

    Public Shared ReadOnly Property FieldAttributeBlink() As Boolean
        Get
            Return mFieldAttributeBlink
        End Get
    End Property

    Public Shared ReadOnly Property FieldAttributeSecurity() As Boolean
        Get
            Return mFieldAttributeSecurity
        End Get
    End Property

    ''' <summary>
    ''' Overwrites all five flags and the MRU count in one call. A caller who wants to change a
    ''' single flag must pass the current values of the others, read from the properties, to keep
    ''' them.
    ''' </summary>
    Public Shared Sub SetBELTEVANDefinitions(ByVal FAInverse As Boolean, ByVal FAHalfbright As Boolean, ByVal FAUnderline As Boolean, ByVal FABlink As Boolean, ByVal FASecurity As Boolean, ByVal MRUFileList As Integer)
        mFieldAttributeInverse = FAInverse
        mFieldAttributeHalfbright = FAHalfbright
        mFieldAttributeUnderline = FAUnderline
        mFieldAttributeBlink = FABlink
        mFieldAttributeSecurity = FASecurity
        mMRUFileList = MRUFileList
    End Sub

    ''' <summary>
    ''' Each Short widens to Integer without loss. Any value, including zero or a negative number,
    ''' is stored as given and returned unchanged by the matching property.
    ''' </summary>
    Public Shared Sub SetBELTEVANDefinitions(ByVal FieldNameLength As Short, ByVal FormNameLength As Short, ByVal FKeyLabelLength As Short)
        mFieldNameLength = FieldNameLength
        mFormNameLength = FormNameLength
        mFKeyLabelLength = FKeyLabelLength
    End Sub

#End Region

End Class
