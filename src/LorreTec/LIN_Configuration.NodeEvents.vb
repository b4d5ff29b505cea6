' Event handlers for the LIN configuration form's node page, schedule page and shared controls
' pass user input to OnShowPageNode, OnShowPageSchedule and OnShowPageSignal, sending the
' control's name, a page name and the new value. Node data lives in the shared store v under keys
' made of "LIN_Slave", a 1-based slot number and a field suffix, and the delete handler keeps
' those slots packed in the same order as lstLnslvs. Each event handler returns at once while
' bBlockEvents is set. The delete handler sets that flag around its own list edits, so the
' selection changes it makes are not forwarded while the store is only partly updated.
Option Strict Off
Option Explicit On

Imports System.text


Namespace LorreTec
    Partial Public Class LIN_Configuration
        Inherits System.Windows.Forms.Form

#Region " Node Page "
        ''' <summary>
        ''' Deletes the selected node from lstLnslvs and from the slot data in v, then redraws the
        ''' node page from the store.
        ''' </summary>
        Private Sub btnLdeln_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLdeln.Click
            Dim LoopCnt As Integer
            Dim ListIndex As Integer
            Dim ListString As String
            ' Added
            Dim Count As Integer
            'END

            ' With no node selected there is nothing to delete.
            If bBlockEvents Or lstLnslvs.SelectedIndex = -1 Then
                Exit Sub
            End If

            ' Setting SelectedIndex below raises SelectedIndexChanged, and this flag makes that
            ' handler return without calling OnShowPageNode.
            bBlockEvents = True
            ListString = "LIN_Slave"

            ListIndex = lstLnslvs.SelectedIndex
            ' ListNodeKey is a class-level field, not a local, and holds the 1-based slot number
            ' of the deleted node; list index 0 maps to slot 1.
            ListNodeKey = lstLnslvs.SelectedIndex + 1
            ' Deleting the only node resets slot 1 to defaults and sets Node_Cnt to 0 directly
            ' instead of decrementing it.
            If lstLnslvs.Items.Count = 1 Then
                lstLnslvs.Items.Remove(lstLnslvs.SelectedItem)
                v.Item(ListString & 1 & "_Name") = ""
                v.Item(ListString & 1 & "_Rmrk") = ""
                v.Item(ListString & 1 & "_SID") = 0
                v.Item(ListString & 1 & "_FID") = 0
                v.Item(ListString & 1 & "_VID") = 0
                v.Item(ListString & 1 & "_NAD") = 0
                v.Item(ListString & 1 & "_P2_21") = 50
                v.Item(ListString & 1 & "_N_As") = 1000
                v.Item(ListString & 1 & "_N_Cr") = 1000
                v.Item(ListString & 1 & "_P2") = 0
                v.Item(ListString & 1 & "_ST") = 0
                v.Item(ListString & 1 & "_RspErr") = ""
                v.Item(ListString & 1 & "_FltSt") = ""
                v.Item(ListString & 1 & "_FltStCnt") = 0

                ' This resets the protocol version of all 15 slots to the global
                ' LIN_Protocol_Version, not just slot 1.
                For LoopCnt = 1 To 15
                    v.Item(ListString & LoopCnt & "_Protocol_Version") = v("LIN_Protocol_Version")
                Next LoopCnt

                v.Item("LIN_NodeList_EXIST") = 0
                v.Item("Node_Cnt") = 0
            ElseIf lstLnslvs.Items.Count > 1 Then
                lstLnslvs.Items.Remove(lstLnslvs.SelectedItem)
                ' If the removed item was the last one, the new last item is selected; otherwise
                ' the same index now holds the node that followed it.
                If lstLnslvs.Items.Count = ListIndex Then
                    lstLnslvs.SelectedIndex = lstLnslvs.Items.Count - 1
                Else
                    lstLnslvs.SelectedIndex = ListIndex
                End If

                'Reordering by shifting.
                Count = lstLnslvs.Items.Count
                ' Each slot from the deleted one up to the new count takes the data of the slot
                ' after it. For example, with 3 nodes and slot 2 deleted, Count is 2 and the loop
                ' copies slot 3 into slot 2. Deleting slot 3 of 3 gives a loop from 3 to 2, which
                ' does not run.
                For LoopCnt = ListNodeKey To Count
                    v.Item(ListString & LoopCnt & "_Name") = v.Item(ListString & LoopCnt + 1 & "_Name")
                    v.Item(ListString & LoopCnt & "_Rmrk") = v.Item(ListString & LoopCnt + 1 & "_Rmrk")
                    v.Item(ListString & LoopCnt & "_SID") = v.Item(ListString & LoopCnt + 1 & "_SID")
                    v.Item(ListString & LoopCnt & "_FID") = v.Item(ListString & LoopCnt + 1 & "_FID")
                    v.Item(ListString & LoopCnt & "_VID") = v.Item(ListString & LoopCnt + 1 & "_VID")
                    v.Item(ListString & LoopCnt & "_NAD") = v.Item(ListString & LoopCnt + 1 & "_NAD")
                    v.Item(ListString & LoopCnt & "_P2_21") = v.Item(ListString & LoopCnt + 1 & "_P2_21")
                    v.Item(ListString & LoopCnt & "_N_As") = v.Item(ListString & LoopCnt + 1 & "_N_As")
                    v.Item(ListString & LoopCnt & "_N_Cr") = v.Item(ListString & LoopCnt + 1 & "_N_Cr")
                    v.Item(ListString & LoopCnt & "_P2") = v.Item(ListString & LoopCnt + 1 & "_P2")
                    v.Item(ListString & LoopCnt & "_ST") = v.Item(ListString & LoopCnt + 1 & "_ST")
                    v.Item(ListString & LoopCnt & "_RspErr") = v.Item(ListString & LoopCnt + 1 & "_RspErr")
                    v.Item(ListString & LoopCnt & "_FltSt") = v.Item(ListString & LoopCnt + 1 & "_FltSt")
                    v.Item(ListString & LoopCnt & "_FltStCnt") = v.Item(ListString & LoopCnt + 1 & "_FltStCnt")
                    v.Item(ListString & LoopCnt & "_Protocol_Version") = v.Item(ListString & LoopCnt + 1 & "_Protocol_Version")
                Next LoopCnt

                ' After the shift, the old last slot (new count + 1) still holds a copy of the
                ' data that moved down, so it is reset to the same defaults used when the only
                ' node is deleted.
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_Name") = ""
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_Rmrk") = ""
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_SID") = 0
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_FID") = 0
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_VID") = 0
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_NAD") = 0
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_P2_21") = 50
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_N_As") = 1000
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_N_Cr") = 1000
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_P2") = 0
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_ST") = 0
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_RspErr") = ""
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_FltSt") = ""
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_FltStCnt") = 0
                v.Item(ListString & (lstLnslvs.Items.Count + 1) & "_Protocol_Version") = v.Item("LIN_Protocol_Version")
                ' Node_Cnt is read back through ToString and Integer.Parse before it is
                ' decremented, so its stored value must be text or a number that parses as an
                ' integer.
                v.Item("Node_Cnt") = Integer.Parse(v.Item("Node_Cnt").ToString) - 1
            End If

            ' When the last node was deleted, -1 is stored here.
            v.Item("LIST_NODE_INDEX") = lstLnslvs.SelectedIndex
            ' An empty control name and Nothing are passed so the node page redraws from the
            ' updated store without applying any field value.
            Call OnShowPageNode("", "Node", Nothing)
            bBlockEvents = False

        End Sub
        ''' <summary>
        ''' Returns True on the first item whose ToString matches ListName exactly, with case
        ''' counting. For an empty list TotalCnt is -1, the loop does not run, and the result is
        ''' False.
        ''' </summary>
        Function CheckListNames(ByVal Controlname As System.Windows.Forms.ListBox, ByVal ListName As String) As Boolean
            Dim ListCnt As Integer
            Dim TotalCnt As Integer
            TotalCnt = Controlname.Items.Count - 1
            CheckListNames = False
            For ListCnt = 0 To TotalCnt
                If Controlname.Items(ListCnt).ToString = ListName Then
                    CheckListNames = True
                    Exit Function
                End If
            Next
        End Function
        ''' <summary>
        ''' Forwards a user's change of selected node. Changes made while bBlockEvents is set, such
        ''' as those in the delete handler, are ignored.
        ''' </summary>
        Private Sub Node_lstLnslvs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstLnslvs.SelectedIndexChanged
            If bBlockEvents Then Exit Sub
            Call OnShowPageNode("lstLnslvs", "Node", lstLnslvs.SelectedItem)
        End Sub
        ''' <summary>
        ''' Only cboLPver1 is wired here, and its SelectedItem is passed as the value.
        ''' </summary>
        Private Sub Node_Combo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLPver1.SelectedIndexChanged
            If bBlockEvents Then Exit Sub
            Call OnShowPageNode(CType(sender, System.Windows.Forms.ComboBox).Name, "Node", CType(sender, System.Windows.Forms.ComboBox).SelectedItem)
        End Sub

        ''' <summary>
        ''' A text field's value is committed only when Enter is pressed. Other keys pass through
        ''' without updating the store.
        ''' </summary>
        Private Sub Node_TextBox_keyPres(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLN_Cr.KeyPress, txtLN_As.KeyPress, _
            txtLstmin.KeyPress, txtLp2min.KeyPress, txtLnad.KeyPress, txtLvid.KeyPress, txtLfid.KeyPress, txtLsid.KeyPress, txtLrmrk.KeyPress, txtLnode.KeyPress
            If bBlockEvents Then Exit Sub
            If e.KeyChar = ChrW(Keys.Enter) Then
                Call OnShowPageNode(CType(sender, System.Windows.Forms.TextBox).Name, "Node", CType(sender, System.Windows.Forms.TextBox).Text)
                ' Focus and select-all after the commit let the user type over the value straight
                ' away.
                CType(sender, System.Windows.Forms.TextBox).Focus()
                CType(sender, System.Windows.Forms.TextBox).SelectAll()
            End If
        End Sub
#End Region
#Region " Schdule Page "
        ''' <summary>
        ''' Works the same way as the node text boxes, but sends the value to the schedule page.
        ''' </summary>
        Private Sub Schdule_TextBox_keyPres(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSchd.KeyPress
            Dim temp As Object
            If bBlockEvents Then Exit Sub
            If e.KeyChar = ChrW(Keys.Enter) Then
                temp = CType(sender, System.Windows.Forms.TextBox).Text
                Call OnShowPageSchedule(CType(sender, System.Windows.Forms.TextBox).Name, "Schedule", temp)
                CType(sender, System.Windows.Forms.TextBox).Focus()
                CType(sender, System.Windows.Forms.TextBox).SelectAll()
            End If
        End Sub
#End Region
#Region " Global Events "
        ''' <summary>
        ''' With no Handles clause, this runs only for text boxes attached to it with AddHandler. It
        ''' sends the same text to both the node and signal pages when focus leaves the box.
        ''' </summary>
        Private Sub TextBox_leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim temp As Object
            If bBlockEvents Then Exit Sub
            temp = CType(sender, System.Windows.Forms.TextBox).Text
            Call OnShowPageNode(CType(sender, System.Windows.Forms.TextBox).Name, "Node", temp)
            Call OnShowPageSignal(CType(sender, System.Windows.Forms.TextBox).Name, "Signal", temp)
        End Sub
        Private Sub Option_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim temp As Object
            ' CheckedChanged fires both for the button that gets unchecked and for the one that
            ' gets checked. Returning on unchecked means only the newly selected button is
            ' forwarded, so temp is always True.
            If bBlockEvents Or Not CType(sender, System.Windows.Forms.RadioButton).Checked Then _
                 Exit Sub
            temp = CType(sender, System.Windows.Forms.RadioButton).Checked
            Call OnShowPageNode(CType(sender, System.Windows.Forms.RadioButton).Name, "Node", temp)
            Call OnShowPageSignal(CType(sender, System.Windows.Forms.RadioButton).Name, "Signal", temp)
        End Sub
#End Region
    End Class
End Namespace
