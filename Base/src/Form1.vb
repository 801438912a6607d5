''' <summary>
''' Form class whose body in this file is empty and adds no members.
''' </summary>
Public Class Form1

End Class
