''' <summary>
''' Declares a public class whose body adds no members or behaviour of its own.
''' </summary>
Public Class frmWhatIsNew
End Class
