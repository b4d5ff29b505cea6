Namespace LorreTec

    Partial Public Class LIN_Configuration
        Inherits System.Windows.Forms.Form

#Region "Calculate list of all LIN Slave Response Error Signal from LDF Specification"
        '--------------
        ' This function updates the vars to accommodate Slave Response error status flags.
        ' String with key "LIN_Slave<n>_FltSt" records the names of the response error flags
        ' associated with each slave node in cluster, each enclosed in "#".
        '--------------
        Public Sub UpdateNodeFltst(ByVal Slv As Integer, ByVal l As Integer, ByVal key As Integer)
            Dim a, n As Integer
            Dim L0 As Integer
            Dim SlavePrefix As Object = "LIN_Slave"
            Dim str As String
            Dim str1, str2 As Object
            ' key=0 removes the response error flag
            If key <> False Then
                ' Each flag is wrapped in its own pair of "#", so the stored string reads
                ' "#a##b#". Flag names must not contain "#".
                v(SlavePrefix & Slv & "_FltSt") = v(SlavePrefix & Slv & "_FltSt") & "#" & lstSigLst.Items.Item(l) & "#"
            Else
                ' Remove the response error from the vars....
                str = Replace(v(SlavePrefix & Slv & "_FltSt"), "##", "#")
                ' Collapsing the doubled marks and dropping the first mark leaves one "#" after
                ' each name, so "#a##b##c#" becomes "a#b#c#".
                str = Strings.Right(str, Len(str) - 1)

                ' n counts the marks seen and l is the 0-based position of the flag to drop. str1
                ' keeps everything up to mark l, and str2 keeps everything after mark l+1.
                n = 1
                L0 = Len(str)
                For a = 1 To L0
                    If Mid(str, a, 1) = "#" Then
                        If l = n Then
                            str1 = Strings.Left(str, a)

                        Else
                            If l + 1 = n Then
                                str2 = Strings.Right(str, Len(str) - a)

                            End If
                        End If
                        n = n + 1
                    End If

                Next
                ' With "a#b#c#" and l = 1, str1 is "a#" and str2 is "c#", giving "a#c#". For the
                ' first or last flag one part stays Nothing and adds nothing.
                str = str1 & str2
                ' This rebuilds the stored form, so "a#c#" becomes "#a##c#".
                str = Replace(str, "#", "##")
                str = "#" & str
                str = Strings.Left(str, Len(str) - 1)
                v(SlavePrefix & Slv & "_FltSt") = str

            End If
            '-----------
        End Sub

        Private Sub Attributes_lst_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lstFltSt.SelectedIndexChanged, lstNodeLst.SelectedIndexChanged, lstSigLst.SelectedIndexChanged
            ' avoid event handling during initialization
            If bBlockEvents = True Then
                Exit Sub
            End If
            'get selected index value
            ' trigger the common Form 2 method
            OnShowPageAttributes(DirectCast(sender, ListBox).Name, "Attributes", DirectCast(sender, ListBox).SelectedItem)
        End Sub
        Private Sub Attributes_Combo_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboRspErr.SelectedIndexChanged
            ' avoid event handling during initialization
            If bBlockEvents = True Then
                Exit Sub
            End If
            'get selected index value
            ' trigger the common Form 2 method
            OnShowPageAttributes(DirectCast(sender, ComboBox).Name, "Attributes", DirectCast(sender, ComboBox).SelectedItem)
        End Sub
        ''' <summary>
        ''' Implementation of Click Events on Page Attributes.
        ''' Triggers the common Form 2 OnButtonClickOnPage Event Method.
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub btnAttributes_Click(sender As Object, e As System.EventArgs) Handles btnFltStDel.Click, btnFltStAdd.Click
            ' avoid event handling during initialization
            If bBlockEvents = True Then
                Exit Sub
            End If

            ' avoid re-entry
            bBlockEvents = True


            OnButtonClickOnPageAttributes(sender.name) ' trigger the common Form 2 OnButtonClickOnPage Event Method.
            bBlockEvents = False
        End Sub
#End Region

#Region "LDF to LinDefinition"
        Public Sub UpdateVarsforLDF(ByVal r As ProjectData)
            ' Any failing statement is skipped and the next one runs, so a missing node or
            ' attribute leaves earlier values in place.
            On Error Resume Next

            ' Update the first node Attributes
            Dim i As Integer
            Dim ldf As LinAppTool.LorreTec.LDF
            Dim FirstNodeUpdate As Boolean = False
            ' The owner must be the main tool form, whose parsed LDF supplies the nodes.
            ldf = DirectCast(Me.Owner, frmLinAppTool).pControl.Ldf
            '------------------------------------
            If ldf.iNAnodCnt <> 0 Then
                ' Node names are matched case-insensitively against the stored name, and Nodes
                ' item 0 is treated as the master.
                For i = 0 To ldf.iNAnodCnt - 1

                    If LCase(ldf.Nodes.Item(0).Name) = LCase(r.v("LIN_LIf0Nn")) Then
                        FirstNodeUpdate = True
                    Else
                        If LCase(ldf.NodeAttributes.Item(i).Name) = LCase(r.v("LIN_LIf0Nn")) Then
                            FirstNodeUpdate = True
                        End If

                    End If

                Next
            End If

            If FirstNodeUpdate = True Then
                If ldf.iNAnodCnt <> 0 Then
                    ' The loop starts at 1, so attribute 0 is handled only by the loop below.
                    For i = 1 To ldf.iNAnodCnt - 1
                        If LCase(ldf.Nodes.Item(0).Name) = LCase(r.v("LIN_LIf0Nn")) Then
                            ' If both master and slave have the same name then just update the master ID 
                            r.v("LIN_LIf0NAD") = &H7E
                            r.v("LIN_supplierID") = 0
                            r.v("LIN_functionID") = 0
                            r.v("LIN_variantID") = 0
                            r.v("LIN_LIf0REF") = 0
                            r.v("LIN_LIf0REFbl") = 0
                        Else
                            If LCase(ldf.NodeAttributes.Item(i).Name) = LCase(r.v("LIN_LIf0Nn")) Then
                                'Update the Attributes to vars 
                                r.v("LIN_LIf0NAD") = ldf.NodeAttributes.Item(i).INad
                                r.v("LIN_supplierID") = ldf.NodeAttributes.Item(i).PID(0)
                                r.v("LIN_functionID") = ldf.NodeAttributes.Item(i).PID(1)
                                r.v("LIN_variantID") = ldf.NodeAttributes.Item(i).PID(2)
                                If ldf.NodeAttributes.Item(i).ResPerrSig <> "" Then
                                    SetRespErrFrmAndBitLoc(ldf.NodeAttributes.Item(i).ResPerrSig)
                                End If

                            End If
                        End If
                    Next
                End If
            Else
                ' Update the Name and 7E as node address to vars 

                r.v("LIN_LIf0Nn") = ldf.Nodes.Item(0).Name
                r.v("LIN_LIf0NAD") = &H7E
                r.v("LIN_supplierID") = 0
                r.v("LIN_functionID") = 0
                r.v("LIN_variantID") = 0
            End If

            If ldf.iNAnodCnt <> 0 Then
                For i = 0 To ldf.iNAnodCnt - 1
                    'Master update
                    If LCase(ldf.Nodes.Item(0).Name) = LCase(r.v("LIN_LIf0Nn")) Then
                        ' If both master and slave have the same name then just update the master ID 
                        r.v("LIN_LIf0NAD") = &H7E
                        r.v("LIN_supplierID") = 0
                        r.v("LIN_functionID") = 0
                        r.v("LIN_variantID") = 0
                        r.v("LIN_LIf0REF") = 0
                        r.v("LIN_LIf0REFbl") = 0
                    Else
                        If LCase(ldf.NodeAttributes.Item(i).Name) = LCase(r.v("LIN_LIf0Nn")) Then
                            'Update the Attributes to vars 
                            r.v("LIN_LIf0NAD") = ldf.NodeAttributes.Item(i).INad
                            r.v("LIN_supplierID") = ldf.NodeAttributes.Item(i).PID(0)
                            r.v("LIN_functionID") = ldf.NodeAttributes.Item(i).PID(1)
                            r.v("LIN_variantID") = ldf.NodeAttributes.Item(i).PID(2)
                            If ldf.NodeAttributes.Item(i).ResPerrSig <> "" Then
                                SetRespErrFrmAndBitLoc(ldf.NodeAttributes.Item(i).ResPerrSig)
                            End If

                        End If

                    End If
                    ' Slave keys are 1-based, so attribute 0 writes LIN_Slave1_Protocol_Version.
                    ' This runs for every attribute, matched or not.
                    r.v("LIN_Slave" & i + 1 & "_Protocol_Version") = ldf.NodeAttributes.Item(i).LinProtocol
                Next
            End If

        End Sub
#End Region
        Private Sub LIN_Configuration_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
            ' The message is shown on every close, whatever way the form is closed.
            MessageBox.Show("LDF Configured Successfully !", "LDF Configuration")
        End Sub
    End Class 'LIN_Configuration

End Namespace
