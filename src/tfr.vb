''' <summary>
''' The registration form: tells the user how many trial days are left, or that the trial is over.
''' </summary>
Public Class tfr
    Inherits Form
End Class
