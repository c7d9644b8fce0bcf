''' <summary>
''' Returns the PTracker and Security connection strings from the application configuration, reading
''' them again on every property access.
''' </summary>
Public Module Database

  Public ReadOnly Property SampleDatabaseConnection() As String
    Get
      Return System.Configuration.ConfigurationManager.ConnectionStrings("PTracker").ConnectionString
    End Get
  End Property
  Public ReadOnly Property SecurityConnection() As String
    Get
      Return System.Configuration.ConfigurationManager.ConnectionStrings("Security").ConnectionString
    End Get
  End Property


End Module
