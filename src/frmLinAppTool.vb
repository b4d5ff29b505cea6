''' <summary>
''' Declares the type that LIN_Configuration casts its Owner to when reading LDF data.
''' </summary>
Friend Class frmLinAppTool

End Class
