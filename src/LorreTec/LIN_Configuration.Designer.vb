Namespace LorreTec
Partial Class LIN_Configuration
    Inherits System.Windows.Forms.Form

    Private WithEvents lstLnslvs As ListBox
    Private WithEvents btnLdeln As Button
    Private WithEvents btnLaddn As Button
    Private WithEvents frmLncf As GroupBox
    Private WithEvents txtLvid As TextBox
    Private WithEvents txtLfid As TextBox
    Private WithEvents txtLsid As TextBox
    Private WithEvents cboLPver1 As ComboBox
    Private WithEvents lblLvid As Label
    Private WithEvents lblLfid As Label
    Private WithEvents lblLsid As Label
    Private WithEvents lblLPver1 As Label
    Private WithEvents txtLrmrk As TextBox
    Private WithEvents txtLnode As TextBox
    Private WithEvents lblLrmrk As Label
    Private WithEvents lblLnode As Label
    Private WithEvents Signal As TabPage
    Private WithEvents frmLsignl As GroupBox
    Private WithEvents chk15 As CheckBox
    Private WithEvents chk14 As CheckBox
    Private WithEvents chk13 As CheckBox
    Private WithEvents chk12 As CheckBox
    Private WithEvents chk11 As CheckBox
    Private WithEvents chk10 As CheckBox
    Private WithEvents chk9 As CheckBox
    Private WithEvents chk8 As CheckBox
    Private WithEvents lstLssub1 As ListBox
    Private WithEvents chk7 As CheckBox
    Private WithEvents chk6 As CheckBox
    Private WithEvents chk5 As CheckBox
    Private WithEvents chk4 As CheckBox
    Private WithEvents chk3 As CheckBox
    Private WithEvents chk2 As CheckBox
    Private WithEvents chk1 As CheckBox
    Private WithEvents chk0 As CheckBox
    Private WithEvents lstLssub As ListBox
    Private WithEvents cboLspub As ComboBox
    Private WithEvents lblLssub As Label
    Private WithEvents lblLspub As Label
    Private WithEvents frmLsval As GroupBox
    Private WithEvents txtLssigOff As TextBox
    Private WithEvents lblLssigOff As Label
    Private WithEvents txtLsint As TextBox
    Private WithEvents lblLsvalint As Label
    Private WithEvents frmSigList As GroupBox
    Private WithEvents btnLsiglstd As Button
    Private WithEvents lstLssiglst As ListBox
    Private WithEvents btnLsiglsta As Button
    Private WithEvents frmLssiginfo As GroupBox
    Private WithEvents cboLssigsize As ComboBox
    Private WithEvents lblLssigsize As Label
    Private WithEvents optLssigBA As RadioButton
    Private WithEvents optLssigS As RadioButton
    Private WithEvents lblLssigtype As Label
End Class
End Namespace
