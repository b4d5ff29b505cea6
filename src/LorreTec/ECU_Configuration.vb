' Implements a settings form for one LIN interface: it edits a shared name-keyed store (var) and
' reads a parsed LDF object (ldf), both taken from the owning frmLinAppTool when the form loads.
' Every control event funnels into OnShow with the control name and the new value in v(1). OnShow
' checks the value, writes var keys, then calls UpdateUI, which rebuilds all controls from var
' alone. bBlockEvents is raised around that rebuild so that refilling combo boxes and setting
' checks does not re-enter OnShow. LIN_GEN_LDF picks where node details come from: 1 reads node,
' frame and signal tables stored as indexed var keys, and 2 reads the ldf object.
Namespace LorreTec
Public Class ECU_Configuration

    ''' <summary>
    ''' Shared configuration store, keyed by name and assigned in ECU_Configuration_Load; UpdateUI
    ''' skips all its work while this is still Nothing.
    ''' </summary>
    Dim var As Vars = Nothing
    ''' <summary>
    ''' Parsed LDF data, also taken from the owner on load; every use of it in this form sits on a
    ''' path where LIN_GEN_LDF is 2.
    ''' </summary>
    Dim ldf As LDF = Nothing
    ''' <summary>
    ''' True while OnShow or Load rebuilds the controls. Every change handler returns early while it
    ''' is set, so UpdateUI's own SelectedIndex, Checked and Text assignments do not feed back into
    ''' OnShow.
    ''' </summary>
    Public bBlockEvents As Boolean = False
    Dim bUartEnabled As Boolean = False
    Private populatingDisplay As Boolean = False
    Dim txSelIndex As Integer = 0
    Dim rxSelIndex As Integer = 0
    ''' <summary>
    ''' Maps a device name, matched against var("DeviceName") in UpdateUI, to its UPin lists. Every
    ''' label follows the pattern port.pin (RXDn) or (TXDn): OnShow compares the first three
    ''' characters to detect a shared pin, and reads the character before the closing parenthesis as
    ''' the channel digit.
    ''' </summary>
    Private uPortPin As New Hashtable

    'XC836 device
    Dim XC836Tx As String() = {"0.6 (TXD0)", "1.0 (TXD1)", "1.1 (TXD2)", "3.2 (TXD3)", "0.5 (TXD4)", "0.7 (TXD5)"}
    Dim XC836Rx As String() = {"0.6 (RXD1)", "1.0 (RXD2)", "3.2 (RXD3)", "2.7 (RXD6)"}

    'XC835 device
    Dim XC835Tx As String() = {"0.6 (TXD0)", "1.0 (TXD1)", "1.1 (TXD2)", "3.2 (TXD3)", "0.5 (TXD4)", "0.7 (TXD5)"}
    Dim XC835Rx As String() = {"0.6 (RXD1)", "1.0 (RXD2)", "3.2 (RXD3)"}

    'XC824 device
    Dim XC824Tx As String() = {"0.6 (TXD0)", "1.0 (TXD1)", "1.1 (TXD2)", "0.5 (TXD3)"}
    Dim XC824Rx As String() = {"0.6 (RXD1)", "1.0 (RXD2)"}

    'XC822 device
    Dim XC822Tx As String() = {"0.6 (TXD0)", "1.0 (TXD1)", "0.5 (TXD3)"}
    Dim XC822Rx As String() = {"0.6 (RXD1)", "1.0 (RXD2)"}

    ' unit: XC878H
    Dim XC878Tx As String() = {"1.1 (TXD0)", "0.2 (TXD1)", "5.3 (TXD2)"}
    Dim XC878Rx As String() = {"1.0 (RXD0)"}


    'unit: XC874H
    Dim XC874Tx As String() = {"1.1 (TXD0)", "0.2 (TXD1)"}
    Dim XC874Rx As String() = {"1.0 (RXD0)"}

    'unit XC886CLM
    Dim XC886Tx As String() = {"1.1 (TXD0)", "0.2 (TXD1)"}
    Dim XC886Rx As String() = {"1.0 (RXD0)"}

    'unit XC866L(primary timer T2)
    'for future release
    Dim XC866Tx As String() = {"1.1 (TXD0)", "0.2 (TXD1)"}
    Dim XC866Rx As String() = {"1.0 (RXD0)"}

    ''' <summary>
    ''' Fills the device table before InitializeComponent. Hashtable.Add throws on a repeated key,
    ''' so each device name can be registered only once.
    ''' </summary>
    Public Sub New()
        uPortPin.Add("XC836", New UPin(XC836Rx, XC836Tx))
        uPortPin.Add("XC835", New UPin(XC835Rx, XC835Tx))
        uPortPin.Add("XC824", New UPin(XC824Rx, XC824Tx))
        uPortPin.Add("XC822", New UPin(XC822Rx, XC822Tx))
        uPortPin.Add("XC878", New UPin(XC878Rx, XC878Tx))
        uPortPin.Add("XC874", New UPin(XC874Rx, XC874Tx))
        uPortPin.Add("XC886", New UPin(XC886Rx, XC886Tx))
        uPortPin.Add("XC866", New UPin(XC866Rx, XC866Tx))
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Pairs the receive and transmit pin label arrays for one device. The array-taking constructor
    ''' keeps references to the caller's arrays. The parameterless one leaves each array with two
    ''' Nothing entries, because ReDim (1) makes two elements.
    ''' </summary>
    Public Class UPin
        Private mRxd As String()
        Private mTxd As String()

        Public Sub New()
            ReDim mRxd(1)
            ReDim mTxd(1)
        End Sub

        Public Sub New(ByVal rxd As String(), ByVal txd As String())
            mRxd = rxd
            mTxd = txd
        End Sub

        Public ReadOnly Property RXD() As String()
            Get
                Return mRxd
            End Get
        End Property

        Public ReadOnly Property TXD() As String()
            Get
                Return mTxd
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Central handler for every edit: Controlname picks the var keys to update and v(1) carries
    ''' the new value, while v(0) is never filled by the handlers below. Only the ECU_Page1 tab is
    ''' acted on, but on success it always ends with UpdateUI. The form therefore reflects var after
    ''' the call, even when an input was rejected and var stayed unchanged.
    ''' </summary>
    Public Sub OnShow(ByVal Controlname As String, ByVal PageName As String, ByVal v() As Object)
        ' Blocks the change handlers for the whole call, since UpdateUI below rewrites the very
        ' controls that raised the event.
        bBlockEvents = True
        Try
            If PageName = "ECU_Page1" Then
                Select Case Controlname
                    Case "chkUARTen"
                        ' Enabling the UART also enables interface 0 and makes Master the default
                        ' mode, which gives UpdatePrimaryTimer the T0/T1 choices.
                        If v(1) = True Then
                            'For order Page2 configurations, to set Default value
                            var("LIN_UARTen") = v(1)
                            var("LIN_LIf0en") = v(1)
                            var("LIN_if0mode") = "Master"
                        Else
                            'For order Page2 configurations, to Reset to Default value
                            var("LIN_UARTen") = v(1)
                            ' Disabling resets pins, service flags, buffer modes and timers to
                            ' their defaults so a later re-enable starts clean. The mode becomes a
                            ' single space, which matches neither Master nor Slave, so the mode
                            ' and timer combos end up with no selection.
                            var("LIN_LIf0en") = v(1)
                            var("LIN_UARTTx") = 0
                            var("LIN_TX_Index") = 0
                            '#### uart JIRRA-99
                            If var("LIN_TxPin_P0.2_Used") = 1 Then
                                var("LIN_TxPin_P0.2_Used") = 0
                            End If
                            var("LIN_UARTRx") = 0
                            var("LIN_RX_Index") = 0
                            '#### uart
                            If var("LIN_RxPin_P0.1_Used") = 1 Then
                                var("LIN_RxPin_P0.1_Used") = 0
                            End If
                            var("LIN_ECERT") = 0
                            var("LIN_EEVENT") = 0
                            var("LIN_EWKUP") = 0
                            var("LIN_ERDWR") = 0
                            var("LIN_EDGNST") = 0
                            var("LIN_ELLDFID") = 0
                            var("LIN_DBDFRM") = "Internal"
                            var("LIN_DBSFRM") = "Internal"
                            var("LIN_DBDUPD") = "Internal"
                            var("LIN_DBDUSG") = "Internal"
                            var("LIN_DBDOVF") = "Internal"
                            var("LIN_if0mode") = " "
                            var("LIN_if0timerp") = ""
                            var("LIN_if0timers") = ""
                            var("LDF_USE_Init") = 0
                        End If
                    Case "cboUARTTx"
                        Select Case v(1)
                            ' Index 0 of both pin combos is the "No pins" entry, stored as channel
                            ' 0 and index 0; the pin-used flag is cleared with it.
                            Case "No pins"
                                var("LIN_UARTTx") = 0
                                var("LIN_TX_Index") = 0
                                If var("LIN_TxPin_P0.2_Used") = 1 Then
                                    var("LIN_TxPin_P0.2_Used") = 0
                                End If
                            Case Else

                                Dim strTx As String = ""
                                Dim strRx As String = ""
                                ' The first three characters are the port.pin part, e.g. "0.6"
                                ' from "0.6 (TXD0)". The "No pins" entry yields "No ", which never
                                ' equals a real pin, so a missing opposite pin never blocks the
                                ' choice.
                                strTx = cboUARTTx.SelectedItem.ToString.Substring(0, 3) 'Tx Pin
                                strRx = cboUARTRx.SelectedItem.ToString.Substring(0, 3) 'Rx Pin

                                If Not strTx.Equals(strRx) Then
                                    Dim TXCount As Integer
                                    ' Worked example: "1.1 (TXD2)" has length 10, so Substring(8,
                                    ' 1) is "2". Val gives 2, and the increment below stores 3.
                                    ' LIN_UARTTx thus holds channel digit plus one, which keeps 0
                                    ' free to mean no pin.
                                    TXCount = CInt(Val(Me.cboUARTTx.SelectedItem.ToString.Substring(Me.cboUARTTx.SelectedItem.ToString.Length - 2, 1)))
                                    '#### uart
                                    TXCount = TXCount + 1 'end #### uart
                                    var("LIN_UARTTx") = TXCount
                                    '#### uart JIRRA-99
                                    var("LIN_TxPin_P0.2_Used") = 1
                                    ' The combo index, not the channel, is stored so UpdateUI can
                                    ' reselect the same entry. It points at the right label only
                                    ' while the device's pin list stays the same.
                                    var("LIN_TX_Index") = Me.cboUARTTx.SelectedIndex
                                Else
                                    ' On a clash var is left as it was, so the UpdateUI call at
                                    ' the end puts the combo back on its previous selection.
                                    MessageBox.Show("Txd Pin Cannot be same as Rxd Pin," + System.Environment.NewLine + "Please select different Txd Pin.", "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                        End Select
                    Case "cboUARTRx"
                        Select Case v(1)
                            Case "No pins"
                                var("LIN_UARTRx") = 0
                                var("LIN_RX_Index") = 0
                                If var("LIN_RxPin_P0.1_Used") = 1 Then
                                    var("LIN_RxPin_P0.1_Used") = 0
                                End If
                            Case Else

                                Dim strRx As String = ""
                                Dim strTx As String = ""
                                strTx = cboUARTTx.SelectedItem.ToString.Substring(0, 3) 'Tx Pin
                                strRx = cboUARTRx.SelectedItem.ToString.Substring(0, 3) 'Rx Pin

                                If Not strRx.Equals(strTx) Then
                                    Dim RXCount As Integer
                                    ' Same derivation as for transmit: "2.7 (RXD6)" gives digit 6
                                    ' and stores 7.
                                    RXCount = CInt(Val(Me.cboUARTRx.SelectedItem.ToString.Substring(Me.cboUARTRx.SelectedItem.ToString.Length - 2, 1)))
                                    '#### uart
                                    RXCount = RXCount + 1 'end #### uart
                                    var("LIN_UARTRx") = RXCount
                                    '#### uart JIRRA-99
                                    var("LIN_RxPin_P0.1_Used") = 1
                                    var("LIN_RX_Index") = Me.cboUARTRx.SelectedIndex
                                Else
                                    MessageBox.Show("Rxd Pin Cannot be same as Txd Pin," + System.Environment.NewLine + "Please select different Rxd Pin.", "LIN GUI Configurator", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                        End Select
                    Case "cboLif0Mod"
                        ' Choosing Master drops the secondary timer and clears a primary of Timer
                        ' T2. The Master primary list offers only T0 and T1, and
                        ' UpdatePrimaryTimer turns the last character of the stored name into an
                        ' index.
                        If Trim(v(1)) = "Master" Then
                            var("LIN_if0mode") = v(1)
                            var("LIN_LIf0Mode") = v(1) '** LIN_LIf0Mode used in LIN_IF_<Ch>.c file
                            var("LIN_if0timers") = ""
                            If var("LIN_if0timerp") = "Timer T2" Then
                                var("LIN_if0timerp") = ""
                            End If
                        ElseIf Trim(v(1)) = "Slave" Then
                            ' Slave needs confirmation through Ask. If Ask returns False nothing
                            ' is written, and UpdateUI restores the previous mode selection. On
                            ' success the primary timer is fixed to Timer T2.
                            If Ask(GlobalConstant.ECU_Timer2) Then
                                var("LIN_if0mode") = v(1)
                                var("LIN_LIf0Mode") = v(1) '** LIN_LIf0Mode used in LIN_IF_<Ch>.c file
                                var("LIN_if0timerp") = "Timer T2"
                            End If
                        End If
                    Case "cboLif0Tmrp"
                        ' Only Timer T0 and Timer T1 are accepted. LIN_LIf0Tmr mirrors whichever
                        ' of the primary or secondary combos was changed last.
                        If v(1) = "Timer T0" Then
                            var("LIN_if0timerp") = v(1)
                            var("LIN_LIf0Tmr") = v(1) '** LIN_LIf0Tmr used in LIN_IF_<Ch>.c file
                        ElseIf v(1) = "Timer T1" Then
                            var("LIN_if0timerp") = v(1)
                            var("LIN_LIf0Tmr") = v(1) '** LIN_LIf0Tmr used in LIN_IF_<Ch>.c file
                        End If
                    Case "cboLif0Tmrs"
                        If v(1) = "Timer T0" Then
                            var("LIN_if0timers") = v(1)
                            var("LIN_LIf0Tmr") = v(1) '** LIN_LIf0Tmr used in LIN_IF_<Ch>.c file
                        ElseIf v(1) = "Timer T1" Then
                            var("LIN_if0timers") = v(1)
                            var("LIN_LIf0Tmr") = v(1) '** LIN_LIf0Tmr used in LIN_IF_<Ch>.c file
                        End If
                    Case "txtNAC" 'txtNAC
                        ' Text inputs reach var only when IsInputFormatOK accepts them for the
                        ' given format code and bounds, here 0 and 255. Otherwise var is
                        ' unchanged, and UpdateUI shows the stored value again.
                        If IsInputFormatOK(v(1), "H", "Interface NAC", 0, 255) Then
                            var("LIN_NAC") = v(1)
                        End If
                    Case "txtLif0NAD" 'txtNAD
                        If IsInputFormatOK(v(1), "H", "Interface NAD", 1, 127) Then
                            var("LIN_if0NAD") = v(1)
                            var("LIN_LIf0NAD") = v(1) '** LIN_LIf0NAD used in LIN_IF_<Ch>.c file
                        End If
                    Case "cboLif0IND" 'cboLif0IND
                        ' Choosing a node resets both response-error flags first so that results
                        ' found for an earlier node do not carry over; the lookups below set them
                        ' again.
                        var("LIN_LIf0Nn") = Trim(v(1))
                        var("RespErrInfo") = False
                        var("RespErrBitLocIsSet") = False
                        If var("LIN_GEN_LDF") = 1 Then
                            ' In mode 1 the LINMaster node gets no response-error lookup, so its
                            ' frame and bit location are zeroed.
                            If var("LIN_LIF0Nn") = "LINMaster" Then
                                var("LIN_LIf0REF") = 0
                                var("LIN_LIf0REFbl") = 0
                            Else
                                If var("LIN_LIF0Nn") <> "" Then
                                    ' Mode 1 lookup: GetRespErrSigNameAndSetBitLocVar returns the
                                    ' node's error signal name and may write the bit location.
                                    ' SetRespErrFrmAndBitLoc then finds the frame carrying that
                                    ' signal. Whatever was not found is zeroed, so numbers from a
                                    ' previously chosen node never remain.
                                    Dim sRespErrSigName As String = GetRespErrSigNameAndSetBitLocVar()
                                    If sRespErrSigName <> "" Then
                                        SetRespErrFrmAndBitLoc(sRespErrSigName)
                                    End If
                                    If Not var("RespErrInfo") Then
                                        var("LIN_LIf0REF") = 0
                                    End If
                                    If Not var("RespErrBitLocIsSet") Then
                                        var("LIN_LIf0REFbl") = 0
                                    End If
                                End If
                            End If
                        End If
                        If var("LIN_GEN_LDF") = 2 Then
                            If ldf.iNAnodCnt <> Nothing Then
                                ' Mode 2 compares the chosen name with ldf's node lists without
                                ' regard to case. A match with the first entry of ldf.Nodes gets
                                ' NAD 126 and zero IDs and error location. A match with
                                ' NodeAttributes(i) takes its INad and PID(0), PID(1), PID(2) as
                                ' supplier, function and variant ID.
                                For i As Integer = 0 To ldf.iNAnodCnt - 1
                                    If LCase(ldf.Nodes(0).Name) = LCase(var("LIN_LIf0Nn")) Then
                                        var("LIN_LIf0NAD") = 126
                                        var("LIN_supplierID") = 0
                                        var("LIN_functionID") = 0
                                        var("LIN_variantID") = 0
                                        var("LIN_LIf0REF") = 0
                                        var("LIN_LIf0REFbl") = 0
                                    Else
                                        If LCase(ldf.NodeAttributes(i).Name) = LCase(var("LIN_LIf0Nn")) Then
                                            var("LIN_LIf0NAD") = ldf.NodeAttributes(i).INad
                                            var("LIN_supplierID") = ldf.NodeAttributes(i).PID(0)
                                            var("LIN_functionID") = ldf.NodeAttributes(i).PID(1)
                                            var("LIN_variantID") = ldf.NodeAttributes(i).PID(2)
                                            If ldf.NodeAttributes(i).ResPerrSig <> "" Then
                                                SetRespErrFrmAndBitLoc(ldf.NodeAttributes(i).ResPerrSig)
                                            End If
                                            ' RespErrInfo was cleared above and is set only by a
                                            ' successful frame search. A node without a findable
                                            ' error signal therefore ends with zeroed frame and
                                            ' bit location.
                                            If Not var("RespErrInfo") Then
                                                var("LIN_LIf0REF") = 0
                                                var("LIN_LIf0REFbl") = 0
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Case "txtLif0REF"
                        If IsInputFormatOK(v(1), "D", "Response Error Frm", 0, 59) Then
                            var("LIN_LIf0REF") = v(1)
                        End If
                    Case "txtLif0REFbl"
                        If IsInputFormatOK(v(1), "D", "Response Error FrmBitLoc", 0, 63) Then
                            var("LIN_LIf0REFbl") = v(1)
                        End If
                    Case "txtLsid"
                        If IsInputFormatOK(v(1), "H", "Supplier ID", 0, 65535) Then
                            var("LIN_supplierID") = v(1)
                        End If
                    Case "txtLfid"
                        If IsInputFormatOK(v(1), "H", "Function ID", 0, 65535) Then
                            var("LIN_functionID") = v(1)
                        End If
                    Case "txtLvid"
                        If IsInputFormatOK(v(1), "H", "Variant ID", 0, 255) Then
                            var("LIN_variantID") = v(1)
                        End If
                    Case "chkCERT"
                        ' The CERT box cascades its state to LIN_EEVENT, LIN_EWKUP, LIN_ERDWR and
                        ' LIN_EDGNST. It clears the FID flag only when unchecked, because UpdateUI
                        ' keeps chkFID enabled whenever CERT or diagnostics is set.
                        var("LIN_ECERT") = v(1)
                        var("LIN_EEVENT") = v(1)
                        var("LIN_EWKUP") = v(1)
                        var("LIN_ERDWR") = v(1)
                        var("LIN_EDGNST") = v(1)
                        If v(1) = 0 Then
                            var("LIN_ELLDFID") = v(1)
                        End If
                    Case "chkEVNT"
                        var("LIN_EEVENT") = v(1)
                    Case "chkWKUP"
                        var("LIN_EWKUP") = v(1)
                    Case "chkRDWR"
                        var("LIN_ERDWR") = v(1)
                    Case "chkDGNSTC"
                        var("LIN_EDGNST") = v(1)
                        ' Clearing diagnostics also clears the FID flag, in line with UpdateUI
                        ' disabling chkFID unless CERT or diagnostics is on.
                        If v(1) = 0 Then
                            var("LIN_ELLDFID") = v(1)
                        End If
                    Case "chkFID"
                        var("LIN_ELLDFID") = v(1)
                    Case "txtDTb"
                        If IsInputFormatOK(v(1), "D", "Diagnostic TB", 1, 65534) Then
                            var("LIN_diagnosticTB") = v(1)
                        End If
                    Case "txtDRb"
                        If IsInputFormatOK(v(1), "D", "Diagnostic RB", 1, 65534) Then
                            var("LIN_diagnosticRB") = v(1)
                        End If
                    Case "txtTB"
                        If IsInputFormatOK(v(1), "D", "Time Base", 1, 4) Then
                            var("LIN_TimeBase") = v(1)
                        End If
                    Case "txtDummy"
                        If IsInputFormatOK(v(1), "D", "Dummy Data", 0, 255) Then
                            var("LIN_Dummy") = v(1)
                        End If
                    Case "optStatic"
                        ' The option buttons carry no value of their own; the control name picks
                        ' the stored code. That is "0" or "1" for LIN_SigProto and 0 or 1 for
                        ' LIN_TPBuff, which UpdateUI compares back to check the matching button.
                        var("LIN_SigProto") = "0"
                    Case "optDynamic"
                        var("LIN_SigProto") = "1"
                    Case "optApplication"
                        var("LIN_TPBuff") = 0
                    Case "optDriver"
                        var("LIN_TPBuff") = 1
                    Case "txtTPBuffsz"
                        If IsInputFormatOK(v(1), "D", "TP Buffer size", 1, 4096) Then
                            var("LIN_TPBuffsz") = v(1)
                        End If
                    Case Else

                End Select
            End If
            ' Rebuilds every control from var, so accepted edits, rejected edits and cascaded
            ' resets all become visible.
            UpdateUI()
            bBlockEvents = False
        Catch
            ' Any exception releases the handler block, without which every later edit would be
            ' ignored, and reports through ErrorBox. var writes made before the failure stay in
            ' place.
            bBlockEvents = False
            ErrorBox("Error on UpdateUI Function", "", False)
        End Try
    End Sub

    Private Sub ECU_Configuration_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub

    ''' <summary>
    ''' Forwards a checkbox toggle to OnShow with the new Checked state; the tab name lets OnShow
    ''' ignore controls on other pages.
    ''' </summary>
    Private Sub CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWKUP.CheckedChanged, chkUARTen.CheckedChanged, chkRDWR.CheckedChanged, chkFID.CheckedChanged, chkEVNT.CheckedChanged, chkDGNSTC.CheckedChanged, chkCERT.CheckedChanged
        If bBlockEvents = False Then
            Dim v(1) As Object
            v(1) = CType(sender, CheckBox).Checked
            OnShow(CType(sender, CheckBox).Name, tabControl1.SelectedTab.Name, v)
        End If
    End Sub

    ''' <summary>
    ''' Repopulates every control from var, starting with the UART state, because bUartEnabled is
    ''' set here and gates the pin, mode, timer, node and NAD controls built afterward. It writes
    ''' only controls, never var. It relies on bBlockEvents being raised, which both callers, OnShow
    ''' and Load, do.
    ''' </summary>
    Private Sub UpdateUI()
        If Not (var Is Nothing) Then
            ' Looks up the pin lists by device name. A name absent from uPortPin makes the
            ' Hashtable return Nothing, so the first pins access below throws into the Catch.
            Dim pins As UPin = uPortPin.Item(var("DeviceName").ToString())

            Try
                'Populating the ---- Page1
                populatingDisplay = True
                Me.chkUARTen.Checked = Boolean.Parse(var("LIN_UARTen").ToString)
                ' bUartEnabled holds the UART enable state and gates the pin, mode, timer, node and
                ' NAD controls.
                bUartEnabled = Boolean.Parse(var("LIN_UARTen").ToString)
                '#### uart

                With cboUARTTx
                    .Enabled = bUartEnabled
                    .Items.Clear()
                    .Items.Add("No pins")
                    For j As Integer = 0 To pins.TXD.Length - 1
                        .Items.Add(pins.TXD(j))
                    Next
                    ' Index 0 is "No pins" and device pins follow from index 1, matching the
                    ' SelectedIndex stored by OnShow. A stored index past the end of a shorter
                    ' list makes this assignment throw.
                    .SelectedIndex = CInt(var("LIN_TX_Index"))
                End With

                With cboUARTRx
                    .Enabled = bUartEnabled
                    .Items.Clear()
                    .Items.Add("No pins")

                    For j As Integer = 0 To pins.RXD.Length - 1
                        .Items.Add(pins.RXD(j))
                    Next

                    .SelectedIndex = CInt(var("LIN_RX_Index"))
                End With

                UpdateInterfaceMode()
                UpdatePrimaryTimer()
                UpdateSecondaryTimer()
                UpdateNADNAC()
                UpdateInterfaceNodeName()
                ' Runs after UpdateNADNAC and overrides its NAD text with a node-specific value.
                ' In mode 1 the value comes from the matching LIN_Slave<i>_NAD entry; slot 0 holds
                ' LINMaster, so the loop starts at 1. In mode 2 it comes from LIN_LIf0NAD, which
                ' OnShow filled from the LDF.
                If Integer.Parse(var("LIN_GEN_LDF").ToString) = 1 Then
                    If var("LIN_LIf0Nn").ToString.Equals("LINMaster") Then
                        Me.txtLif0NAD.Enabled = Boolean.Parse(var("LIN_LIf0en").ToString)
                        Me.txtLif0NAD.Text = var("LIN_LIf0NAD").ToString
                    Else
                        If var("LIN_LIf0Nn").ToString <> "" Then
                            Me.txtLif0NAD.Enabled = False
                            For i As Integer = 1 To Integer.Parse(var("Node_Cnt").ToString) - 1
                                If String.Compare(var("LIN_LIf0Nn").ToString, var("LIN_Slave" + i.ToString + "_Name").ToString) = 0 Then
                                    Me.txtLif0NAD.Text = var("LIN_Slave" + i.ToString + "_NAD").ToString
                                End If
                            Next
                        End If

                    End If
                End If
                If Integer.Parse(var("LIN_GEN_LDF").ToString) = 2 Then
                    Me.txtLif0NAD.Text = var("LIN_LIf0NAD").ToString
                End If
                UpdateResponseErrorFrame()
                UpdateRespErrFrameBitLoc()
                UpdateSID()
                UpdateFID()
                UpdateVid()
                ' The CERT box needs the UART. The four individual flags are editable only while
                ' CERT is off and interface 0 is enabled, because CERT sets them together in
                ' OnShow. FID and both diagnostic buffers need CERT or diagnostics.
                Me.chkCERT.Enabled = Boolean.Parse(var("LIN_UARTen").ToString)
                Me.chkCERT.Checked = var("LIN_ECERT")
                Me.chkEVNT.Enabled = (Not var("LIN_ECERT")) And var("LIN_LIf0en")
                Me.chkEVNT.Checked = var("LIN_EEVENT")
                Me.chkWKUP.Enabled = (Not var("LIN_ECERT")) And var("LIN_LIf0en")
                Me.chkWKUP.Checked = var("LIN_EWKUP")
                Me.chkRDWR.Enabled = (Not var("LIN_ECERT")) And var("LIN_LIf0en")
                Me.chkRDWR.Checked = var("LIN_ERDWR")
                Me.chkDGNSTC.Enabled = (Not var("LIN_ECERT")) And var("LIN_LIf0en")
                Me.chkDGNSTC.Checked = var("LIN_EDGNST")
                Me.chkFID.Enabled = (var("LIN_ECERT")) Or (var("LIN_EDGNST"))
                Me.chkFID.Checked = var("LIN_ELLDFID")
                Me.txtDTb.Enabled = (var("LIN_ECERT")) Or (var("LIN_EDGNST"))
                Me.txtDTb.Text = var("LIN_diagnosticTB").ToString
                Me.txtDRb.Enabled = (var("LIN_ECERT")) Or (var("LIN_EDGNST"))
                Me.txtDRb.Text = var("LIN_diagnosticRB").ToString
                ' The static and dynamic options are usable only while LIN_ERDWR is set.
                Me.optStatic.Enabled = var("LIN_ERDWR")
                Me.optStatic.Checked = Convert.ToInt16(var("LIN_SigProto")) = 0
                Me.optDynamic.Enabled = var("LIN_ERDWR")
                Me.optDynamic.Checked = Convert.ToInt16(var("LIN_SigProto")) = 1
                ' The buffer options apply only to protocol version 2.1 with interface 0 enabled.
                ' The size box additionally needs the driver option, LIN_TPBuff = 1.
                Me.optDriver.Enabled = var("LIN_LIf0en") And var("LIN_Protocol_Version").ToString.Equals("2.1")
                Me.optDriver.Checked = Convert.ToInt16(var("LIN_TPBuff")) = 1
                Me.optApplication.Enabled = var("LIN_LIf0en") And var("LIN_Protocol_Version").ToString = "2.1"
                Me.optApplication.Checked = Convert.ToInt16(var("LIN_TPBuff")) = 0
                Me.txtTPBuffsz.Enabled = var("LIN_LIf0en") And (var("LIN_Protocol_Version").ToString = "2.1" And Convert.ToInt16(var("LIN_TPBuff")) = 1)
                Me.txtTPBuffsz.Text = var("LIN_TPBuffsz").ToString
                populatingDisplay = False
            Catch
                populatingDisplay = False
                ErrorBox("Error on UpdateUI Function", "", False)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shows the variant ID. In mode 1 it is editable only for LINMaster; for another node the
    ''' field is locked and filled from that slave's LIN_Slave&lt;i&gt;_VID. In mode 2 the lock
    ''' follows the same split via the ldf node lists, and the text always comes from LIN_variantID,
    ''' which OnShow already copied from the node's PID.
    ''' </summary>
    Private Sub UpdateVid()
        If Integer.Parse(var("LIN_GEN_LDF").ToString) = 1 Then
            If var("LIN_LIf0Nn").ToString = "LINMaster" Then
                Me.txtLvid.Enabled = Boolean.Parse(var("LIN_LIf0en").ToString)
                Me.txtLvid.Text = var("LIN_variantID").ToString
            Else
                If var("LIN_LIf0Nn").ToString <> "" Then
                    Me.txtLvid.Enabled = False
                    For i As Integer = 1 To Integer.Parse(var("Node_Cnt").ToString) - 1
                        If var("LIN_LIf0Nn").ToString = var("LIN_Slave" + i.ToString + "_Name").ToString Then
                            Me.txtLvid.Text = var("LIN_Slave" + i.ToString + "_VID").ToString
                        End If
                    Next
                End If
            End If
        End If
        If Integer.Parse(var("LIN_GEN_LDF").ToString) = 2 Then
            If ldf.iNAnodCnt <> Nothing Then
                For i As Integer = 0 To ldf.iNAnodCnt - 1
                    If LCase(ldf.Nodes(0).Name) = LCase(var("LIN_LIf0Nn")) Then
                        Me.txtLvid.Enabled = var("LIN_LIf0en")
                    ElseIf LCase(ldf.NodeAttributes(i).Name) = LCase(var("LIN_LIf0Nn")) Then
                        Me.txtLvid.Enabled = False
                    End If
                Next
            End If
            Me.txtLvid.Text = FormatTextOutput(var("LIN_variantID"), "H2")
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as UpdateVid for the function ID, reading LIN_Slave&lt;i&gt;_FID in mode 1 and
    ''' formatting LIN_functionID with code H4 in mode 2.
    ''' </summary>
    Private Sub UpdateFID()
        If Integer.Parse(var("LIN_GEN_LDF").ToString) = 1 Then
            If var("LIN_LIf0Nn").ToString = "LINMaster" Then
                Me.txtLfid.Enabled = Boolean.Parse(var("LIN_LIf0en").ToString)
                Me.txtLfid.Text = var("LIN_functionID").ToString
            Else
                If var("LIN_LIf0Nn").ToString <> "" Then
                    Me.txtLfid.Enabled = False
                    For i As Integer = 1 To Integer.Parse(var("Node_Cnt").ToString) - 1
                        If var("LIN_LIf0Nn").ToString = var("LIN_Slave" + i.ToString + "_Name").ToString Then
                            Me.txtLfid.Text = var("LIN_Slave" + i.ToString + "_FID").ToString
                        End If
                    Next
                End If
            End If
        End If
        If Integer.Parse(var("LIN_GEN_LDF").ToString) = 2 Then
            If ldf.iNAnodCnt <> Nothing Then
                For i As Integer = 0 To ldf.iNAnodCnt - 1
                    If LCase(ldf.Nodes(0).Name) = LCase(var("LIN_LIf0Nn")) Then
                        Me.txtLfid.Enabled = var("LIN_LIf0en")
                    ElseIf LCase(ldf.NodeAttributes(i).Name) = LCase(var("LIN_LIf0Nn")) Then
                        Me.txtLfid.Enabled = False
                    End If
                Next
            End If
            Me.txtLfid.Text = FormatTextOutput(var("LIN_functionID"), "H4")
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as UpdateVid for the supplier ID. Its mode 1 loop starts at slot 0, so
    ''' LIN_Slave0_Name is compared as well.
    ''' </summary>
    Private Sub UpdateSID()
        If Integer.Parse(var("LIN_GEN_LDF").ToString) = 1 Then
            If var("LIN_LIf0Nn").ToString = "LINMaster" Then
                Me.txtLsid.Enabled = Boolean.Parse(var("LIN_LIf0en").ToString)
                Me.txtLsid.Text = var("LIN_supplierID").ToString
            Else
                If var("LIN_LIf0Nn").ToString <> "" Then
                    Me.txtLsid.Enabled = False
                    For i As Integer = 0 To Integer.Parse(var("Node_Cnt").ToString) - 1
                        If var("LIN_LIf0Nn").ToString = var("LIN_Slave" + i.ToString + "_Name").ToString Then
                            Me.txtLsid.Text = var("LIN_Slave" + i.ToString + "_SID").ToString
                        End If
                    Next
                End If
            End If
        End If
        If Integer.Parse(var("LIN_GEN_LDF").ToString) = 2 Then
            If ldf.iNAnodCnt <> Nothing Then
                For i As Integer = 0 To ldf.iNAnodCnt - 1
                    If LCase(ldf.Nodes(0).Name) = LCase(var("LIN_LIf0Nn")) Then
                        Me.txtLsid.Enabled = var("LIN_LIf0en")
                    ElseIf LCase(ldf.NodeAttributes(i).Name) = LCase(var("LIN_LIf0Nn")) Then
                        Me.txtLsid.Enabled = False
                    End If
                Next
            End If
            Me.txtLsid.Text = FormatTextOutput(var("LIN_supplierID"), "H4")
        End If
    End Sub

    ''' <summary>
    ''' Bit location is editable for the master when interface 0 is on. For another node it is
    ''' editable only when no bit location was derived (mode 1, RespErrBitLocIsSet) or no error
    ''' frame was found (mode 2, RespErrInfo). A derived value is shown read-only.
    ''' </summary>
    Private Sub UpdateRespErrFrameBitLoc()
        If Integer.Parse(var("LIN_GEN_LDF").ToString) = 1 Then
            If var("LIN_LIf0Nn").ToString = "LINMaster" Then
                Me.txtLif0REFbl.Enabled = Boolean.Parse(var("LIN_LIf0en").ToString)
            Else
                If var("LIN_LIf0Nn").ToString <> "" Then
                    ' RespErrBitLocIsSet holds a Boolean; in this numeric comparison False
                    ' converts to 0, so the test reads as "flag is set".
                    If var("RespErrBitLocIsSet") <> 0 Then
                        Me.txtLif0REFbl.Enabled = False
                    Else
                        Me.txtLif0REFbl.Enabled = Boolean.Parse(var("LIN_LIf0en").ToString)
                    End If
                End If
            End If
            Me.txtLif0REFbl.Text = var("LIN_LIf0REFbl").ToString
        End If
        If Integer.Parse(var("LIN_GEN_LDF").ToString) = 2 Then
            If ldf.iNAnodCnt <> Nothing Then
                For i As Integer = 0 To ldf.iNAnodCnt - 1

                    If LCase(ldf.Nodes(0).Name) = LCase(var("LIN_LIf0Nn")) Then
                        Me.txtLif0REFbl.Enabled = var("LIN_LIf0en")
                    Else
                        If LCase(ldf.NodeAttributes(i).Name) = LCase(var("LIN_LIf0Nn")) Then
                            If var("RespErrInfo") Then
                                Me.txtLif0REFbl.Enabled = False
                            Else
                                Me.txtLif0REFbl.Enabled = var("LIN_LIf0en")
                            End If
                        End If
                    End If
                Next
            End If
            Me.txtLif0REFbl.Text = CStr(var("LIN_LIf0REFbl"))
        End If
    End Sub

    ''' <summary>
    ''' Fills the node list. Mode 1 uses LIN_Slave0_Name through LIN_Slave&lt;Node_Cnt-1&gt;_Name,
    ''' and mode 2 uses ldf.Nodes. The entry equal to LIN_LIf0Nn is selected.
    ''' </summary>
    Private Sub UpdateInterfaceNodeName()
        With cboLif0IND
            .Enabled = bUartEnabled
            .Items.Clear()
            '#### New LDF
            If Integer.Parse(var("LIN_GEN_LDF").ToString) = 1 Then
                .Items.Add(var("LIN_Slave0_Name").ToString)
                For i As Integer = 1 To Integer.Parse(var("Node_Cnt").ToString) - 1
                    .Items.Add(var("LIN_Slave" + i.ToString + "_Name"))
                Next
                For i As Integer = 0 To Integer.Parse(var("Node_Cnt").ToString) - 1
                    If var("LIN_Slave" + i.ToString + "_Name") = var("LIN_LIf0Nn") Then
                        .SelectedIndex = i
                    End If
                Next
                ' Rechecked after the loop, so that when a later slave shares the slot 0 name,
                ' index 0 still wins.
                If var("LIN_Slave0_Name") = var("LIN_LIf0Nn") Then
                    .SelectedIndex = 0
                End If
            End If
            If Integer.Parse(var("LIN_GEN_LDF").ToString) = 2 Then
                If ldf.iNODcnt <> 0 Then
                    For i As Integer = 0 To ldf.iNODcnt - 1
                        .Items.Add(ldf.Nodes(i).Name)
                    Next
                    For i As Integer = 0 To ldf.iNODcnt - 1
                        ' Matches without regard to case. With no match the list keeps no
                        ' selection, since Items.Clear above reset it.
                        If LCase(ldf.Nodes(i).Name) = LCase(var("LIN_LIf0Nn")) Then .SelectedIndex = i
                    Next
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same rules as UpdateRespErrFrameBitLoc, applied to the frame number. In mode 1 the lock
    ''' follows RespErrInfo, which SetRespErrFrmAndBitLoc sets when it finds a frame.
    ''' </summary>
    Private Sub UpdateResponseErrorFrame()
        If Integer.Parse(var("LIN_GEN_LDF").ToString) = 1 Then
            If var("LIN_LIf0Nn").ToString = "LINMaster" Then
                Me.txtLif0REF.Enabled = Boolean.Parse(var("LIN_LIf0en").ToString)
            Else
                If var("LIN_LIf0Nn").ToString <> "" Then
                    If var("RespErrInfo") <> False Then
                        Me.txtLif0REF.Enabled = False
                    Else
                        Me.txtLif0REF.Enabled = Boolean.Parse(var("LIN_LIf0en").ToString)
                    End If
                End If
            End If
            Me.txtLif0REF.Text = var("LIN_LIf0REF").ToString
        End If
        If Integer.Parse(var("LIN_GEN_LDF").ToString) = 2 Then
            If ldf.iNAnodCnt <> Nothing Then
                For i As Integer = 0 To ldf.iNAnodCnt - 1

                    If LCase(ldf.Nodes(0).Name) = LCase(var("LIN_LIf0Nn")) Then
                        Me.txtLif0REF.Enabled = var("LIN_LIf0en")
                    Else
                        If LCase(ldf.NodeAttributes(i).Name) = LCase(var("LIN_LIf0Nn")) Then
                            If var("RespErrInfo") Then
                                Me.txtLif0REF.Enabled = False
                            Else
                                Me.txtLif0REF.Enabled = var("LIN_LIf0en")
                            End If
                        End If
                    End If
                Next
            End If
            Me.txtLif0REF.Text = CStr(var("LIN_LIf0REF"))
        End If
    End Sub

    ''' <summary>
    ''' NAD follows the UART state and NAC is always read-only. UpdateUI may then replace the NAD
    ''' text with a node-specific value.
    ''' </summary>
    Private Sub UpdateNADNAC()
        Me.txtLif0NAD.Enabled = bUartEnabled
        Me.txtLif0NAD.Text = FormatTextOutput(var("LIN_if0NAD"), "D")
        Me.txtNAC.Enabled = False
        Me.txtNAC.Text = FormatTextOutput(var("LIN_NAC"), "H")
    End Sub

    ''' <summary>
    ''' Leaves the combo unselected when the stored mode is neither Master nor Slave, as after the
    ''' UART is disabled.
    ''' </summary>
    Private Sub UpdateInterfaceMode()
        With cboLif0Mod
            .Enabled = bUartEnabled
            .Items.Clear()
            .Items.Add("Master")
            .Items.Add("Slave")

            If var("LIN_If0mode").ToString.Equals("Master") Then
                cboLif0Mod.SelectedIndex = 0
            ElseIf var("LIN_If0mode").ToString.Equals("Slave") Then
                cboLif0Mod.SelectedIndex = 1
            End If
        End With
    End Sub

    Private Sub UpdatePrimaryTimer()
        With cboLif0Tmrp
            .Enabled = bUartEnabled
            .Items.Clear()
            .Text = String.Empty

            If var("LIN_If0mode").ToString.Equals("Master") Then
                'Populating the Primary timer from Master
                .Items.Add("Timer T0")
                .Items.Add("Timer T1")

                If Not var("LIN_If0timerp").ToString.Equals(String.Empty) Then
                    ' Items are T0 then T1, so the last character of the stored name is the index:
                    ' "Timer T1" gives 1. A stored "Timer T2" would be out of range here, which is
                    ' why OnShow clears it when switching to Master.
                    .SelectedIndex = Integer.Parse(Strings.Right(var("LIN_If0timerp"), 1))
                End If
            ElseIf var("LIN_If0mode").ToString.Equals("Slave") Then
                'Populating the Primary timer from Slave
                .Items.Add("Timer T2")
                ' In Slave mode the primary timer is fixed to T2 and shown disabled.
                .SelectedIndex = 0
                .Enabled = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' The secondary timer is offered only in Slave mode. The same last-character rule turns "Timer
    ''' T0" into index 0.
    ''' </summary>
    Private Sub UpdateSecondaryTimer()
        With cboLif0Tmrs
            .Enabled = (var("LIN_If0mode").ToString.Equals("Slave")) And bUartEnabled
            .Items.Clear()
            .Text = String.Empty

            If var("LIN_If0mode").ToString.Equals("Slave") Then
                .Items.Add("Timer T0")
                .Items.Add("Timer T1")

                If Not var("LIN_If0timers").ToString.Equals("") Then
                    .SelectedIndex = Integer.Parse(Strings.Right(var("LIN_If0timers"), 1))
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Forwards the newly selected item, not its index, as v(1). OnShow compares it against labels
    ''' such as "No pins" or "Timer T0".
    ''' </summary>
    Private Sub SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLif0Mod.SelectedIndexChanged, cboLif0Tmrs.SelectedIndexChanged, cboLif0Tmrp.SelectedIndexChanged, cboLif0IND.SelectedIndexChanged, cboUARTTx.SelectedIndexChanged, cboUARTRx.SelectedIndexChanged
        If bBlockEvents = False Then
            Dim v(1) As Object
            v(1) = CType(sender, ComboBox).SelectedItem
            OnShow(CType(sender, ComboBox).Name, tabControl1.SelectedTab.Name, v)
        End If
    End Sub

    ''' <summary>
    ''' Text boxes commit only on Enter (character 13); other keys just edit the text. After OnShow
    ''' reloads the values, focus returns to the box with its text selected so the user can retype.
    ''' </summary>
    Private Sub mKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNAC.KeyPress, txtLvid.KeyPress, txtLsid.KeyPress, txtLfid.KeyPress, txtLif0REFbl.KeyPress, txtLif0REF.KeyPress, txtLif0NAD.KeyPress, txtDTb.KeyPress, txtTPBuffsz.KeyPress, txtDRb.KeyPress
        If bBlockEvents = False Then
            If e.KeyChar = Chr(13) Then
                Dim v(1) As Object
                v(1) = CType(sender, TextBox).Text
                OnShow(CType(sender, TextBox).Name, tabControl1.SelectedTab.Name, v)
                CType(sender, TextBox).Focus()
                CType(sender, TextBox).SelectAll()
            End If
        End If
    End Sub

    Private Sub RadioCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optStatic.CheckedChanged, optDynamic.CheckedChanged, optApplication.CheckedChanged, optDriver.CheckedChanged
        ' CheckedChanged fires both for the button being cleared and for the one being set. Only
        ' the newly checked one is forwarded, so each choice reaches OnShow once.
        If bBlockEvents = False And CType(sender, RadioButton).Checked Then
            Dim v(1) As Object
            v(1) = CType(sender, RadioButton).Checked
            OnShow(CType(sender, RadioButton).Name, tabControl1.SelectedTab.Name, v)
        End If
    End Sub

    ''' <summary>
    ''' Seeds defaults for a first use of the store. Several keys are assigned twice and the later
    ''' assignment wins, so LIN_LIf0Nn ends as LINMaster and LIN_GEN_LDF as 1. Setting ECU_USE_Init
    ''' to 1 makes Load skip this on later openings, keeping the user's edits.
    ''' </summary>
    Private Sub InitVarValues()

        '#### place holder for JIRRA-28 prevent uninitialzed vars
        var("LIN_NodeList_EXIST") = 0
        var("LIN_SignalList_EXIST") = 0
        var("LIN_FrameList_EXIST") = 0
        var("LIN_ScheduleList_EXIST") = 0
        var("LIST_NODE_INDEX") = 0
        var("LIST_SIGNAL_INDEX") = 0
        var("LIST_FRAME_INDEX") = 0
        var("LIST_SCH1_INDEX") = 0
        var("LIST_SCH2_INDEX") = 0
        var("LIST_SCH3_INDEX") = 0
        var("LIST_ATT1_INDEX") = 0
        var("LIST_ATT2_INDEX") = 0
        var("LIST_ATT3_INDEX") = 0
        var("lstData_INDEX") = 0

        '#### LDF updates
        var("LIN_GEN_LDF") = 1
        var("LIN_LDF_FILE") = "LIN_LDF.ldf"
        var("LIN_LDF_CFILE") = "LIN_LDF.c"
        var("LIN_LDF_HFILE") = "LIN_LDF.h"
        var("LIN_LDF_Notes") = ""
        var("LDF_USE_Init") = 0

        'hide gui if0 at first page
        var("LIN_Slave0_Name") = "LINMaster"
        var("LIN_LIf0Nn") = "LINMaster"

        '#### LDF imported file param 
        var("LIN_M_TBase") = 5
        var("LIN_M_Jitter") = 0.1

        '#### LDF protocol param
        var("LIN_Language_Version") = "2.1"
        var("LIN_Protocol_Version") = "2.1"
        var("LIN_Speed") = 19.2
        var("LIN_ChName") = "LIN_Configuration1"

        '***** for lin config tool only
        var("LIN_USR_LDF_File") = "select an LDF file"

        '#### parameters for ECU_Page1 int main.h file
        var("ECU_HFILE") = "LIN_CFG.h"

        '#### GUI init variables
        var("ECU_USE_Init") = 1
        ' Interface 0 starts disabled; UpdateUI uses this flag to lock the ID, error and option
        ' fields until the UART is enabled.
        var("LIN_LIf0en") = False 'orignal

        '#### LIN_PORT_ Init variables
        var("LIN_LIf0ChNum") = "None"
        var("LIN_LIf0Tmr") = "None"
        var("LIN_LIf0TxP") = "None"
        var("LIN_LIf0RxP") = "None"

        '#############################################
        '#### LIN_Port Signal
        var("LIN_LIf0Nn") = "" 'orig, activate at new LDF import
        var("LIN_LIf0REF") = 0
        var("LIN_LIf0REFbl") = 0 'init variable
        var("LIN_supplierID") = 0
        var("LIN_functionID") = 0
        var("LIN_variantID") = 0

        '#### LIN_PORT_Node
        var("LIN_diagnosticTB") = 1
        var("LIN_diagnosticRB") = 1

        '#### LDF RESP ERR search
        var("RespErrInfo") = False
        var("RespErrBitLocIsSet") = False

        '#### empty database at start
        var("LIN_NodeList_EXIST") = 0
        var("LIN_SignalList_EXIST") = 0
        var("LIN_FrameList_EXIST") = 0
        var("LIN_ScheduleList_EXIST") = 0
        var("LIST_NODE_INDEX") = 0
        var("LIST_SIGNAL_INDEX") = 0
        var("LIST_FRAME_INDEX") = 0
        var("LIST_SCH1_INDEX") = 0
        var("LIST_SCH2_INDEX") = 0
        var("LIST_SCH3_INDEX") = 0
        var("LIST_ATT1_INDEX") = 0
        var("LIST_ATT2_INDEX") = 0
        var("LIST_ATT3_INDEX") = 0
        var("lstData_INDEX") = 0
        var("LIN_GEN_LDF") = 1
        var("LIN_LDF_FILE") = "LIN_LDF.ldf"
        var("LIN_LDF_CFILE") = "LIN_LDF.c"
        var("LIN_LDF_HFILE") = "LIN_LDF.h"
        var("LIN_LDF_Notes") = ""
        var("LDF_USE_Init") = 0
        'hide gui if0 at first page
        var("LIN_Slave0_Name") = "LINMaster"
        var("LIN_LIf0Nn") = "LINMaster"
        var("LIN_M_TBase") = 5
        var("LIN_M_Jitter") = 0.1
        var("LIN_Language_Version") = "2.1"
        var("LIN_Protocol_Version") = "2.1"
        var("LIN_Speed") = 19.2
        var("LIN_ChName") = "LIN_Configuration1"
        '***** for lin config tool only
        var("LIN_USR_LDF_File") = "select an LDF file"

        '#### Add sched signal for database in TL2 page
        var("LIN_Sig1_Name") = ""
        var("LIN_Sig1_Pub") = ""

    End Sub

    ''' <summary>
    ''' Takes the shared store and LDF object from the owning frmLinAppTool, so the form must be
    ''' shown with that owner. Defaults are seeded only when ECU_USE_Init is not 1. The first render
    ''' runs with handlers blocked so that filling the controls does not call OnShow.
    ''' </summary>
    Private Sub ECU_Configuration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        var = CType(Owner, frmLinAppTool).pControl.r.v
        ldf = CType(Owner, frmLinAppTool).pControl.Ldf
        If var("ECU_USE_Init") <> 1 Then InitVarValues()
        bBlockEvents = True
        UpdateUI()
        bBlockEvents = False
    End Sub

    ''' <summary>
    ''' Finds the frame that carries the given error signal, stores its frame ID in LIN_LIf0REF and
    ''' sets RespErrInfo only on success; the first match ends the search. Mode 2 compares names
    ''' without regard to case and also stores the signal's offset within that frame. Mode 1 writes
    ''' only the frame ID and leaves the bit location to GetRespErrSigNameAndSetBitLocVar.
    ''' </summary>
    Function SetRespErrFrmAndBitLoc(ByVal sRespErrSignal As String)
        var("RespErrInfo") = False
        'find resp err frames for node by iterating through frames if GEN_LDF = 2
        If var("LIN_GEN_LDF") = 2 Then
            For i As Integer = 0 To ldf.iFRMcnt - 1
                For j As Integer = 0 To ldf.Frames(i).FScnt - 1
                    If LCase(ldf.Frames(i).Signals(j)) = LCase(sRespErrSignal) Then
                        var("LIN_LIf0REF") = ldf.Frames(i).FID
                        var("LIN_LIf0REFbl") = ldf.Frames(i).SigOff(j)
                        var("RespErrInfo") = True
                        Exit Function
                    End If
                Next
            Next
            Exit Function
        End If
        'find FID for node by iterating through frames if GEN_LDF = 1
        If var("LIN_GEN_LDF") = 1 Then
            For i As Integer = 1 To var("Frame_Cnt")
                ' The search pattern wraps the name in #, so it matches whole names only: "Err" is
                ' found in "#Speed#Err#" but not in "#ErrX#".
                If InStr(var("LIN_Frame" & i & "_Signal"), "#" & sRespErrSignal & "#") Then
                    var("LIN_LIf0REF") = var("LIN_Frame" & i & "_FID")
                    var("RespErrInfo") = True
                    Exit Function
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Used on the mode 1 path. Finds the slave slot whose name equals LIN_LIF0Nn and returns its
    ''' LIN_Slave&lt;i&gt;_RspErr name. When that name is not empty, it scans LIN_Sig1 to
    ''' LIN_Sig&lt;LIN_SigCnt&gt;, writes the offset of the signal with the same name to
    ''' LIN_LIf0REFbl, and sets RespErrBitLocIsSet even if no signal matched. With a zero Frame_Cnt,
    ''' no matching slot or an empty name it returns Nothing, which VB string comparison treats as
    ''' equal to "".
    ''' </summary>
    Function GetRespErrSigNameAndSetBitLocVar() As String
        var("RespErrBitLocIsSet") = False
        If var("Frame_Cnt") Then
            For i As Integer = 1 To (var("Node_Cnt") - 1)
                If var("LIN_LIF0Nn") = var("LIN_Slave" & i & "_Name") Then
                    GetRespErrSigNameAndSetBitLocVar = var("LIN_Slave" & i & "_RspErr")
                    If Not GetRespErrSigNameAndSetBitLocVar = "" Then
                        For j As Integer = 1 To var("LIN_SigCnt")
                            If GetRespErrSigNameAndSetBitLocVar = var("LIN_Sig" & j & "_Name") Then
                                var("LIN_LIf0REFbl") = var("LIN_Sig" & j & "_Offset")
                            End If
                        Next
                        var("RespErrBitLocIsSet") = True
                        Exit Function
                    End If
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Shows the message on each close, whatever the reason; it does not cancel or check the
    ''' closing.
    ''' </summary>
    Private Sub ECU_Configuration_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        MessageBox.Show("ECU Configured Successfully !", "ECU Configuration")
    End Sub

End Class
End Namespace
