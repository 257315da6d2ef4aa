' Drives an analog-output I/O module in a chosen slot through the PACNET library, from a Windows
' form. Every handler except the read-power one begins by calling GetTxtValue, which parses the
' slot, current channel, total channel count and value from the form into shared fields. Each
' handler then opens a UART handle, makes one PAC_IO call and closes the handle. When a call
' returns False, the library's last error is shown as an ErrCode name and hex code. The read-power
' handler first sends a raw command and checks the module name in the reply before reading.
Imports PACNET

Public Class Form1

    ''' <summary>
    ''' These fields are filled by GetTxtValue and read by every PAC_IO call, so they always reflect
    ''' the most recent parse.
    ''' </summary>
    Dim iSlot As Integer
    Dim iCurrentCh As Integer
    Dim iTotalCh As Integer
    Dim fValue As Single
    Private Sub btnWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        btnWrite.Click


        ' The inputs are parsed before the port is opened, so non-numeric text throws here and no
        ' handle is left open.
        Call GetTxtValue()
        Dim mHandle As IntPtr
        ' The handle is opened with an empty name and closed at the end of the same handler, so
        ' each click uses its own handle.
        mHandle = UART.Open("")
        If (PAC_IO.WriteAO(mHandle, iSlot, iCurrentCh, iTotalCh, fValue) = False) Then
            Dim iErr As UInteger
            iErr = ErrHandling.GetLastError()
            ' The message shows the error code in hex, so a code of 255 appears as "Error Code:
            ' 0xFF".
            MessageBox.Show(CType(iErr, ErrCode).ToString() & vbLf & "Error Code: 0x" & iErr.ToString("X"))
        End If
        UART.Close(mHandle)


    End Sub

    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        btnRead.Click

        Call GetTxtValue()
        Dim mHandle As IntPtr
        Dim fVal As Single
        ' fVal starts at 0, so a failed read still writes "Read AO: 0" to txtRead after the error
        ' box closes.
        fVal = 0

        mHandle = UART.Open("")
        If (PAC_IO.ReadAO(mHandle, iSlot, iCurrentCh, iTotalCh, fVal) = False) Then
            Dim iErr As UInteger
            iErr = ErrHandling.GetLastError()
            MessageBox.Show(CType(iErr, ErrCode).ToString() & vbLf & "Error Code: 0x" & iErr.ToString("X"))

        End If
        UART.Close(mHandle)
        txtRead.Text = "Read AO: " & fVal.ToString()


    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        btnClear.Click

        Call GetTxtValue()
        Dim mHandle As IntPtr
        mHandle = UART.Open("")
        ' A literal 0 is written instead of fValue, but GetTxtValue still parses txtValue, so bad
        ' value text stops the clear before it runs.
        If (PAC_IO.WriteAO(mHandle, iSlot, iCurrentCh, iTotalCh, 0) = False) Then
            Dim iErr As UInteger
            iErr = ErrHandling.GetLastError()
            MessageBox.Show(CType(iErr, ErrCode).ToString() & vbLf & "Error Code: 0x" & iErr.ToString("X"))

        End If
        UART.Close(mHandle)
        ' The value box is reset even when the write failed.
        txtValue.Text = "0"



    End Sub

    Private Sub btnCfgWDT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        btnCfgWDT.Click

        Call GetTxtValue()
        Dim mHandle As IntPtr
        Dim WDTTimeout As Integer
        WDTTimeout = 0

        ' Empty or non-numeric timeout text throws here, before the port is opened.
        WDTTimeout = Convert.ToInt32(txtbWDTTimeout.Text)


        mHandle = UART.Open("")
        ' Only the slot and the timeout come from the form; the other two arguments are fixed in
        ' this handler.
        If (PAC_IO.SetModuleWDTConfig(mHandle, iSlot, 1, WDTTimeout, 0)) = False Then
            Dim iErr As UInteger
            iErr = ErrHandling.GetLastError()
            MessageBox.Show(CType(iErr, ErrCode).ToString() & vbLf & "Error Code: 0x" & iErr.ToString("X"))

        End If
        UART.Close(mHandle)

    End Sub

    Private Sub btnGetWDT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
         btnGetWDT.Click


        Call GetTxtValue()
        Dim mHandle As IntPtr
        Dim WDTTimeout As Integer
        WDTTimeout = 0

        Dim SafeValAOEn As Integer
        SafeValAOEn = 0
        Dim WdtFlag As Short
        WdtFlag = 0
        mHandle = UART.Open("")
        ' WdtFlag and SafeValAOEn are passed to the call, but only the timeout is displayed.
        If (PAC_IO.GetModuleWDTConfig(mHandle, iSlot, WdtFlag, WDTTimeout, SafeValAOEn)) = False Then
            Dim iErr As UInteger
            iErr = ErrHandling.GetLastError()
            MessageBox.Show(CType(iErr, ErrCode).ToString() & vbLf & "Error Code: 0x" & iErr.ToString("X"))

        End If
        UART.Close(mHandle)

        ' This runs whether or not the call succeeded.
        txtbWDTTimeout.Text = WDTTimeout.ToString
    End Sub

    Private Sub btnResetWDT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
         btnResetWDT.Click


        Call GetTxtValue()
        Dim mHandle As IntPtr
        mHandle = UART.Open("")
        ' Reset and refresh use only the slot, yet GetTxtValue parses all four inputs, so bad
        ' channel or value text also blocks these calls.
        If (PAC_IO.ResetModuleWDT(mHandle, iSlot) = False) Then
            Dim iErr As UInteger
            iErr = ErrHandling.GetLastError()
            MessageBox.Show(CType(iErr, ErrCode).ToString() & vbLf & "Error Code: 0x" & iErr.ToString("X"))
        End If
        UART.Close(mHandle)
    End Sub

    Private Sub btnRefreshWDT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        btnRefreshWDT.Click

        Call GetTxtValue()
        Dim mHandle As IntPtr
        mHandle = UART.Open("")
        If (PAC_IO.RefreshModuleWDT(mHandle, iSlot) = False) Then
            Dim iErr As UInteger
            iErr = ErrHandling.GetLastError()
            MessageBox.Show(CType(iErr, ErrCode).ToString() & vbLf & "Error Code: 0x" & iErr.ToString("X"))
        End If
        UART.Close(mHandle)


    End Sub

    Private Sub btnReadPower_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        btnReadPower.Click


        Dim cmd As String

        Dim mHandle As IntPtr
        Dim Success As Boolean

        Dim result As Byte()
        ' The reply buffer is 60 bytes, indices 0 to 59, and its length is passed as the receive
        ' size.
        result = New Byte(59) {}

        ' The command is sent as an ANSI string; the 4 passed with it is its character count.
        cmd = "$00M"


        mHandle = UART.Open("")
        Try
            ' The slot comes straight from cmbSlot because GetTxtValue has not run yet; text that
            ' is non-numeric or above 255 throws, and Finally still closes the handle.
            Sys.ChangeSlot(Convert.ToByte(cmbSlot.Text))
            Success = UART.SendCmdExt(mHandle, MISC.AnsiString(cmd), 4, result, CType(result.Length, UInteger))

            If (Success = False) Then
                Dim iErr As UInteger
                iErr = ErrHandling.GetLastError()
                MessageBox.Show(CType(iErr, ErrCode).ToString() & vbLf & "Error Code: 0x" & iErr.ToString("X"))
                ' On this path the power-on read is skipped.
            Else
                ' Characters 3 to 7 of the reply are compared with "87016"; a match only shows a
                ' notice, and the power-on read still follows.
                If (MISC.WideString(result).Substring(3, 5).Equals("87016")) Then
                    MessageBox.Show("The following modules do not support Read_AO_Power_On function" & _
                                    vbLf & vbCr & "I-87016(W)" & _
                                    vbLf & vbCr & vbLf & vbCr & _
                                    vbLf & vbCr & "Your module is I-" & MISC.WideString(result).Substring(3, 5))
                End If
                ' Parsing happens inside the Try, so a bad input here still reaches the Finally
                ' that closes the handle.
                Call GetTxtValue()

                Dim fVal As Single
                fVal = 0
                Success = PAC_IO.ReadModulePowerOnValueAO(mHandle, iSlot, iCurrentCh, iTotalCh, fVal)
                If (Success = False) Then
                    Dim iErr As UInteger
                    iErr = ErrHandling.GetLastError()
                    MessageBox.Show(CType(iErr, ErrCode).ToString() & vbLf & "Error Code: 0x" & iErr.ToString("X"))
                End If
                ' The text is shown even after a failed read, with fVal still at its initial 0 in
                ' that case.
                txtRead.Text = "Read PowerOn ValueAO: " & fVal.ToString()
            End If
        Finally
            UART.Close(mHandle)
        End Try

    End Sub

    Private Sub btnWritePower_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        btnWritePower.Click


        Call GetTxtValue()
        Dim mHandle As IntPtr
        mHandle = UART.Open("")

        ' The parsed value from txtValue is stored as the channel's power-on value.
        If (PAC_IO.WriteModulePowerOnValueAO(mHandle, iSlot, iCurrentCh, iTotalCh, fValue) = False) Then
            Dim iErr As UInteger
            iErr = ErrHandling.GetLastError()
            MessageBox.Show(CType(iErr, ErrCode).ToString() & vbLf & "Error Code: 0x" & iErr.ToString("X"))
        End If
        UART.Close(mHandle)

    End Sub

    Private Sub btnReadSafe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    btnReadSafe.Click

        Call GetTxtValue()
        Dim mHandle As IntPtr
        Dim fVal As Single
        fVal = 0

        mHandle = UART.Open("")
        If (PAC_IO.ReadModuleSafeValueAO(mHandle, iSlot, iCurrentCh, iTotalCh, fVal) = False) Then
            Dim iErr As UInteger
            iErr = ErrHandling.GetLastError()
            MessageBox.Show(CType(iErr, ErrCode).ToString() & vbLf & "Error Code: 0x" & iErr.ToString("X"))
        End If
        UART.Close(mHandle)
        txtRead.Text = "Read Safe ValueAO: " & fVal.ToString()
    End Sub

    Private Sub btnWriteSafe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        btnWriteSafe.Click

        Call GetTxtValue()
        Dim mHandle As IntPtr
        mHandle = UART.Open("")
        ' As with the power-on write, fValue from txtValue is stored, here as the safe value.
        If (PAC_IO.WriteModuleSafeValueAO(mHandle, iSlot, iCurrentCh, iTotalCh, fValue) = False) Then
            Dim iErr As UInteger
            iErr = ErrHandling.GetLastError()
            MessageBox.Show(CType(iErr, ErrCode).ToString() & vbLf & "Error Code: 0x" & iErr.ToString("X"))
        End If
        UART.Close(mHandle)
    End Sub
    ''' <summary>
    ''' Converts the four inputs with Convert, which throws on empty or non-numeric text and parses
    ''' the value using the current culture; the exception stops the calling handler.
    ''' </summary>
    Private Sub GetTxtValue()

        iSlot = Convert.ToInt32(cmbSlot.Text)
        iCurrentCh = Convert.ToInt32(txtCurrentCH.Text)
        iTotalCh = Convert.ToInt32(txtTotalCH.Text)
        fValue = Convert.ToSingle(txtValue.Text)

    End Sub


    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Preselects the fourth slot entry so that cmbSlot.Text holds a value before any button is
        ' pressed.
        cmbSlot.SelectedIndex = 3
    End Sub
End Class
