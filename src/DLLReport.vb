''' <summary>
''' Declares a public class with no members, so it holds no state and performs no work.
''' </summary>
Public Class DLLReport

End Class
