' Works out the UART baud-rate generator settings for a requested baud and writes them as C
' #define lines to the file open on number f. The settings are the prescaler read from the project
' data, a fractional step in 1/32 units and an integer reload divider. The divider search tries
' each fraction step and keeps the pair whose resulting baud is closest to the target. Any runtime
' error jumps to a handler that writes the same three defines with zero values, so the output
' always holds all three names.
Namespace LorreTec
Partial Public Class CodeGeneration
    Public Shared Sub FDV_Calculation(ByVal f As Integer, ByVal r As ProjectData, ByVal WantedBaud As Long)
        On Error GoTo Err_fdv_calculation
        Dim ClockHz As Double
        Dim cntFDVcenter As Integer
        Dim nDiv_Temp1, nDiv_Temp2, FdvStart As Long
        Dim iCurFDV, nDivSel, nFDV As Long
        Dim diffTemp1, diffTemp2, diffSel As Object
        Dim uart_num As String
        Dim PrescalerKey As String
        Dim lSpaceCount As Integer = 15
        uart_num = ""
        PrescalerKey = uart_num & "BCON_BRPRE"

        'uart Iterator1
        'fVCO/(16*Pyalbe_Fdiv * Required BAUD RATE)
        ClockHz = r.v("MAIN_FCLK") * 1000000
        'L0: calculation  for FDV start value.
        FdvStart = Fix(((ClockHz) / (16 * (2 ^ r.v(PrescalerKey)) * (WantedBaud)) - 1) * 32)
        If (FdvStart = 0) Then FdvStart = 1
        FdvStart = 1
        ' The effective divisor is nDiv + FDV/32, so the integer part is the truncated clock ratio
        ' minus the fraction. For example, 20 MHz, prescaler 0 and 9600 baud give a ratio of
        ' 130.208, and with FdvStart 1 this gives 130.
        nDiv_Temp1 = Fix((ClockHz) / (16 * (2 ^ r.v(PrescalerKey)) * (WantedBaud)) - FdvStart / 32)
        nDiv_Temp2 = nDiv_Temp1 + 1
        'Find value of nDiv which X, X+1 is less.
        If Math.Abs(ClockHz / (16 * (2 ^ r.v(PrescalerKey)) * (nDiv_Temp1 + (FdvStart / 32))) - WantedBaud) < _
            Math.Abs(ClockHz / (16 * (2 ^ r.v(PrescalerKey)) * (nDiv_Temp2 + (FdvStart / 32))) - WantedBaud) Then
            nDivSel = nDiv_Temp1
        Else
            nDivSel = nDiv_Temp2
        End If
        ' A divider above 2047 does not fit 11 bits. The pair 0 and 32 acts as a divisor of 1,
        ' which has a large error, so any in-range candidate in the loop replaces it.
        If (nDivSel > 2047) Then
            nDivSel = 0
            nFDV = 32
        Else
            nFDV = FdvStart
        End If
        cntFDVcenter = FdvStart + 1
        ' Each step from FdvStart+1 to 31 gets its own integer candidates. In the example above,
        ' step 7 gives 130 + 7/32 = 130.21875, about 9599.2 baud, which is closer than step 1's
        ' 9613.
        For iCurFDV = cntFDVcenter To 31
            nDiv_Temp1 = Fix((ClockHz) / (16 * 2 ^ (r.v(PrescalerKey)) * (WantedBaud)) - iCurFDV / 32)
            nDiv_Temp2 = nDiv_Temp1 + 1
            'Find value of nDiv which X, X+1 is less.
            If (nDiv_Temp1 < 2048 Or nDiv_Temp2 < 2048) Then
                diffTemp1 = Math.Abs(ClockHz / (16 * (2 ^ r.v(PrescalerKey)) * ((nDiv_Temp1) + (iCurFDV / 32))) - WantedBaud)
                diffTemp2 = Math.Abs(ClockHz / (16 * (2 ^ r.v(PrescalerKey)) * ((nDiv_Temp2) + (iCurFDV / 32))) - WantedBaud)
                ' This is the error of the current choice. A candidate taken becomes the current
                ' choice, so the second one must beat it.
                diffSel = Math.Abs(ClockHz / (16 * (2 ^ r.v(PrescalerKey)) * ((nDivSel) + (nFDV / 32))) - WantedBaud)
                If diffTemp1 < diffSel And nDiv_Temp1 < 2048 Then
                    nDivSel = nDiv_Temp1
                    nFDV = iCurFDV
                    diffSel = diffTemp1
                End If
                If diffTemp2 < diffSel And nDiv_Temp2 < 2048 Then
                    nDivSel = nDiv_Temp2
                    nFDV = iCurFDV
                End If
            End If
        Next
        ' If no candidate replaced the out-of-range marker, the step 32 is written as 0 alongside
        ' the divider 0.
        If (nFDV = 32) Then nFDV = 0
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "/*", 5))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*" & Space(lSpaceCount - 10) & "@def _BAUD_BRPRE_VAL |", 100))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*" & Space(lSpaceCount - 10) & "This value is used to provide baud rate Prescalar Value.", 100))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*/", 5))
        ' The prescaler is written as given in the project data, formatted as two hex digits.
        Print(f, Environment.NewLine & "#define _BAUD_BRPRE_VAL                      " & Extension.FormatTextOutput(r.v(PrescalerKey), "H2"))
        Print(f, Environment.NewLine & "")
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "/*", 5))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*" & Space(lSpaceCount - 10) & "@def _BAUD_FDSEL_VAL |", 100))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*" & Space(lSpaceCount - 10) & "This value is used to provide baud rate Fractional divider value.", 100))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*/", 5))
        ' The fraction step chosen by the search is written as two hex digits.
        Print(f, Environment.NewLine & "#define _BAUD_FDSEL_VAL                      " & Extension.FormatTextOutput(nFDV, "H2"))
        Print(f, Environment.NewLine & "")
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "/*", 5))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*" & Space(lSpaceCount - 10) & "@def _11BIT_BGH_VAL |", 100))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*" & Space(lSpaceCount - 10) & "This BG value is used to to provide baud rate reload register value.", 100))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*/", 5))
        ' The integer divider chosen by the search is written with the same hex formatting.
        Print(f, Environment.NewLine & "#define _8BIT_BG_VAL                          " & Extension.FormatTextOutput(nDivSel, "H2"))
        Print(f, Environment.NewLine & "")
        Exit Sub
' Reached on any runtime error above, such as a failed project-data lookup or an overflow. For
' example, a WantedBaud of 0 makes the Double ratio infinite, and converting it to Long overflows.
' The same blocks are then written with all three values forced to 0.
Err_fdv_calculation:
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "/*", 5))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*" & Space(lSpaceCount - 10) & "@def _BAUD_BRPRE_VAL |", 100))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*" & Space(lSpaceCount - 10) & "This value is used to provide baud rate Prescalar Value.", 100))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*/", 5))
        Print(f, Environment.NewLine & "#define _BAUD_BRPRE_VAL                      " & Extension.FormatTextOutput(0, "H2"))
        Print(f, Environment.NewLine & "")
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "/*", 5))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*" & Space(lSpaceCount - 10) & "@def _BAUD_FDSEL_VAL |", 100))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*" & Space(lSpaceCount - 10) & "This value is used to provide baud rate Fractional divider value.", 100))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*/", 5))
        Print(f, Environment.NewLine & "#define _BAUD_FDSEL_VAL                      " & Extension.FormatTextOutput(0, "H2"))
        Print(f, Environment.NewLine & "")
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "/*", 5))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*" & Space(lSpaceCount - 10) & "@def _11BIT_BGH_VAL |", 100))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*" & Space(lSpaceCount - 10) & "This BG value is used to to provide baud rate reload register value.", 100))
        Print(f, Environment.NewLine & Extension.FormatText(0, "", "", "*/", 5))
        Print(f, Environment.NewLine & "#define _8BIT_BG_VAL                          " & Extension.FormatTextOutput(0, "H2"))
        Print(f, Environment.NewLine & "")
    End Sub
End Class
End Namespace
