''' <summary>
''' Declares a public class that has no members and holds no state.
''' </summary>
Public Class MyEXIF
End Class
