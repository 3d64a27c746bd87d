''' <summary>
''' Declares a class that is accessible only within its own assembly and has no members.
''' </summary>
Friend Class Form1

End Class
