''' <summary>
''' Declares an empty class, accessible only within its own assembly, holding no members or
''' behavior.
''' </summary>
Friend Class LIN_Configuration

End Class
