''' <summary>
''' The WPF application class, with no members of its own.
''' </summary>
Class Application

End Class
