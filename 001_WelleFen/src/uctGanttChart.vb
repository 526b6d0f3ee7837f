''' <summary>
''' Declares a public class that holds no fields, methods or behavior of its own.
''' </summary>
Public Class uctGanttChart

End Class
