''' <summary>
''' Declares a public class that holds no members, state or behavior.
''' </summary>
Public Class HTMLHelp

End Class
