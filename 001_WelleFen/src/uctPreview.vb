''' <summary>
''' Declares a public class with no members, so it adds no state or behavior.
''' </summary>
Public Class uctPreview

End Class
