' Handlers for the form's general page load an LDF file through the owner form's pControl and copy
' the resulting settings from the shared dictionary v into the page's controls. Edits on the page
' are passed to OnShowPageGeneral with the control's name, the page name "General" and the new
' value. These edits are a combo selection, a radio button becoming checked, or Enter pressed in a
' text box. bBlockEvents gates those three handlers. The LDF button casts Me.Owner to
' frmLinAppTool, so the form must be owned by one.
Namespace LorreTec
Partial Public Class LIN_Configuration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' While True, the three General_ handlers return at once, so control changes are not
    ''' forwarded; it starts True.
    ''' </summary>
    Public bBlockEvents As Boolean = True
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "Ldf Read and write"


    Private Sub btnLldf_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles btnLldf.Click

        Dim strSegments() As String
        Dim break_Loop As Boolean = True
        Me.opnFileDlg.InitialDirectory = "C:"
        Me.opnFileDlg.Title = "Select a LDF file"

        ' The flag first holds whether the dialog was confirmed and is then reused for the load
        ' result.
        break_Loop = Me.opnFileDlg.ShowDialog() = DialogResult.OK
        If break_Loop Then
            Dim strProjectname As String = Me.opnFileDlg.FileName.ToString

            ' Only the part after the last backslash is shown, e.g. "C:\ldf\bus.ldf" gives
            ' "bus.ldf".
            strSegments = strProjectname.Split(New [Char]() {"\"c})
            Me.txtLldf.Text = strSegments(strSegments.Length - 1)

            break_Loop = CType(Me.Owner, frmLinAppTool).pControl.LoadLDFFile(opnFileDlg.FileName)
            If break_Loop Then
                MessageBox.Show("LDF Loaded Successfully !", "Lin Description File")
                UpdateVarsforLDF(CType(Me.Owner, frmLinAppTool).pControl.r)
            Else
                MessageBox.Show("LDF Loading Unsuccessful !", "Lin Description File")
                ' The LDF loaded before stays in use, so its name is kept.
                Me.txtLldf.Text = CStr(CType(Me.Owner, frmLinAppTool).pControl.r.v("LIN_USR_LDF_File"))
            End If

        End If
        ' This also runs when the dialog is cancelled, so v is refreshed and its LDF entry is
        ' rewritten from the text box as it stands.
        v = CType(Me.Owner, frmLinAppTool).pControl.r.v
        v("LIN_USR_LDF_File") = txtLldf.Text
        UpdateControls()
    End Sub

#End Region
#Region "vars manipulation"

    Private Sub UpdateControls()

        ' Any exception, such as a missing key, is swallowed, leaving the remaining controls
        ' unchanged.
        Try
            If Not v Is Nothing Then
                txtLcfile.Text = "LIN_LDF.c"
                txtLhfile.Text = "LIN_LDF.h"
                cboLPver.Text = v("LIN_Protocol_Version").ToString
                cboLlang.Text = v("LIN_Language_Version").ToString
                txtLMtb.Text = v("LIN_M_TBase").ToString
                txtLMjtr.Text = v("LIN_M_Jitter").ToString
                txtLspeed.Text = v("LIN_Speed").ToString
                txtLmaster.Text = v("LIN_Slave0_Name").ToString
                txtChName.Text = v("LIN_ChName").ToString
                txtLldf.Text = CStr(v("LIN_USR_LDF_File"))


                ' "2" checks optLuser and "1" checks optLdave; any other value leaves both radio
                ' buttons as they are.
                If v("LIN_GEN_LDF") = "2" Then
                    optLuser.Checked = True
                ElseIf v("LIN_GEN_LDF") = "1" Then
                    optLdave.Checked = True
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub EnableDisablePageControls(ByVal bDisabled As Boolean)
        Dim jctr As Integer
        Dim ctrl As Control
        Dim tb As TabPage

        ' Every control on each tab page except one named frmLldfile gets Enabled set to the
        ' argument, so passing True enables them.
        For jctr = 0 To (tabLDF.TabCount - 1)
            For Each tb In Me.tabLDF.TabPages
                For Each ctrl In tb.Controls

                    If Not (ctrl.Name.Equals("frmLldfile")) Then
                        ctrl.Enabled = bDisabled
                    End If
                Next
            Next

        Next
    End Sub
#End Region
#Region "General page Code"

    Private Sub General_Combo_SelectedIndexChanged(ByVal sender As Object, _
                             ByVal e As System.EventArgs) Handles cboLPver.SelectedIndexChanged, _
    cboLlang.SelectedIndexChanged

        If bBlockEvents = True Then Return
        OnShowPageGeneral(CType(sender, ComboBox).Name, "General", CType(sender, ComboBox).SelectedItem)

    End Sub

    Private Sub General_Option_CheckedChanged(ByVal sender As Object, _
                            ByVal e As System.EventArgs) Handles optLuser.CheckedChanged, _
       optLdave.CheckedChanged
        If bBlockEvents = True Then Return
        ' Unchecking the other button also raises this event; only the newly checked button is
        ' forwarded, giving one call per switch.
        If CType(sender, RadioButton).Checked = False Then Return

        OnShowPageGeneral(CType(sender, RadioButton).Name, "General", CType(sender, RadioButton).Checked)

    End Sub

    Private Sub General_TextBox_keyPres(ByVal sender As Object, _
                             ByVal e As System.Windows.Forms.KeyPressEventArgs) _
             Handles txtLspeed.KeyPress, txtLldf.KeyPress, _
                        txtLMtb.KeyPress, txtLmaster.KeyPress, txtLMjtr.KeyPress, _
                            txtLhfile.KeyPress, txtLcfile.KeyPress, txtChName.KeyPress

        If bBlockEvents = True Then Return
        ' Text is forwarded only when Enter is pressed, not on each keystroke.
        If e.KeyChar <> ChrW(Keys.Enter) Then Exit Sub
        OnShowPageGeneral(CType(sender, TextBox).Name, "General", CType(sender, TextBox).Text)
        ' Focus stays in the box with its text selected, so a new value can be typed straight over
        ' it.
        CType(sender, TextBox).Focus()
        CType(sender, TextBox).SelectAll()

    End Sub

#End Region
End Class
End Namespace
