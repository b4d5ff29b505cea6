Namespace LorreTec
Partial Class LIN_Configuration
    Inherits System.Windows.Forms.Form

    Private WithEvents txtLssigname As System.Windows.Forms.TextBox
    Private WithEvents lblLssigname As System.Windows.Forms.Label
    Private WithEvents Attributes As System.Windows.Forms.TabPage
    Private WithEvents frmNodeLst As System.Windows.Forms.GroupBox
    Private WithEvents lstNodeLst As System.Windows.Forms.ListBox
    Private WithEvents frmSigLst As System.Windows.Forms.GroupBox
    Private WithEvents lstSigLst As System.Windows.Forms.ListBox
    Private WithEvents Frame As System.Windows.Forms.TabPage
    Private WithEvents frmSignalData As System.Windows.Forms.GroupBox
    Private WithEvents btnSignalDel As System.Windows.Forms.Button
    Private WithEvents lstData As System.Windows.Forms.ListBox
    Private WithEvents lblData As System.Windows.Forms.Label
    Private WithEvents btnSignalAdd As System.Windows.Forms.Button
    Private WithEvents lstSignal As System.Windows.Forms.ListBox
    Private WithEvents lblSignal As System.Windows.Forms.Label
    Private WithEvents cbo_publish As System.Windows.Forms.ComboBox
    Private WithEvents lbl_publish As System.Windows.Forms.Label
    Private WithEvents frm_info As System.Windows.Forms.GroupBox
    Private WithEvents btnFrmDel As System.Windows.Forms.Button
    Private WithEvents lstFrmList As System.Windows.Forms.ListBox
    Private WithEvents lbl_frmlist As System.Windows.Forms.Label
    Private WithEvents btnFrmAdd As System.Windows.Forms.Button
    Private WithEvents txtMaxft As System.Windows.Forms.TextBox
    Private WithEvents lblMaxft As System.Windows.Forms.Label
    Private WithEvents txtMinft As System.Windows.Forms.TextBox
    Private WithEvents lblMinft As System.Windows.Forms.Label
    Private WithEvents lblfrmft As System.Windows.Forms.Label
    Private WithEvents txtClsnRslvr As System.Windows.Forms.TextBox
    Private WithEvents lblClsnRslvr As System.Windows.Forms.Label
    Private WithEvents txtEvtSPRDid As System.Windows.Forms.TextBox
    Private WithEvents lblEvtSPRDid As System.Windows.Forms.Label
    Private WithEvents cboFrmType As System.Windows.Forms.ComboBox
    Private WithEvents lblFrmType As System.Windows.Forms.Label
    Private WithEvents cbo_size As System.Windows.Forms.ComboBox
    Private WithEvents lbl_frm_size As System.Windows.Forms.Label
    Private WithEvents txt_msgid As System.Windows.Forms.TextBox
    Private WithEvents lbl_frm_msgid As System.Windows.Forms.Label
    Private WithEvents txtID As System.Windows.Forms.TextBox
    Private WithEvents lbl_frm_ID As System.Windows.Forms.Label
    Private WithEvents txtFrameName As System.Windows.Forms.TextBox
    Private WithEvents lbl_frm_name As System.Windows.Forms.Label
    Private WithEvents Schedule As System.Windows.Forms.TabPage
    Private WithEvents frmSchdLst As System.Windows.Forms.GroupBox
    Private WithEvents btnSLDel As System.Windows.Forms.Button
    Private WithEvents btnSLAdd As System.Windows.Forms.Button
    Private WithEvents lstSLst As System.Windows.Forms.ListBox
    Private WithEvents frmSchd As System.Windows.Forms.GroupBox
    Private WithEvents btnSchdDel As System.Windows.Forms.Button
    Private WithEvents btnSchdAdd As System.Windows.Forms.Button
    Private WithEvents lstSchd As System.Windows.Forms.ListBox
    Private WithEvents txtSchd As System.Windows.Forms.TextBox
    Private WithEvents lblSchFrms As System.Windows.Forms.Label
    Private WithEvents lblSchName As System.Windows.Forms.Label
    Private WithEvents frmFrmLst As System.Windows.Forms.GroupBox
    Private WithEvents lstFrmLst As System.Windows.Forms.ListBox
    Private WithEvents Notes As System.Windows.Forms.TabPage
End Class
End Namespace
