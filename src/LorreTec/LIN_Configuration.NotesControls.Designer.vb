Namespace LorreTec
Partial Class LIN_Configuration
    Inherits System.Windows.Forms.Form

    Private WithEvents txt_notes As System.Windows.Forms.RichTextBox
    Private WithEvents lbl_notes As System.Windows.Forms.Label
    Private WithEvents opnFileDlg As System.Windows.Forms.OpenFileDialog

End Class
End Namespace
