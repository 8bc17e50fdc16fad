''' <summary>
''' Declares a class visible only within its own assembly, with no members.
''' </summary>
Friend Class ConnectToServer

End Class
