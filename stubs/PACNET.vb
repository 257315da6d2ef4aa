' Stand-in for the controller's PACNET library and the I-87k modules in its slots. The real library
' and the modules are not to be had here: this one keeps a rack of modules in memory, for the life
' of the program, and answers the calls that Form1 makes on them.
Imports System.Text

Namespace PACNET

    Friend Module Rack
        ' Slots 0 to 7; Nothing is an empty slot. Only the I-87016 lacks the power-on value.
        Friend ReadOnly Slots As AOModule() = {
            New AOModule("87024", 4, True), New AOModule("87016", 1, False), Nothing,
            New AOModule("87024", 4, True), Nothing, Nothing, Nothing, Nothing}
        Friend ReadOnly OpenHandles As New HashSet(Of IntPtr)
        Friend LastHandle As Integer
        Friend CurrentSlot As Byte
        Friend LastError As ErrCode

        Friend Function Fail(code As ErrCode) As Boolean
            LastError = code
            Return False
        End Function

        ' The module in the slot, its watchdog checked, or Nothing with the error left.
        Friend Function Find(handle As IntPtr, slot As Integer) As AOModule
            If Not OpenHandles.Contains(handle) Then
                Fail(ErrCode.HandleNotOpen)
                Return Nothing
            End If
            If slot < 0 OrElse slot >= Slots.Length OrElse Slots(slot) Is Nothing Then
                Fail(ErrCode.SlotEmpty)
                Return Nothing
            End If
            Slots(slot).CheckWatchdog()
            Return Slots(slot)
        End Function

        ' The module, when the channel lies within both the given count and the module's own.
        Friend Function FindChannel(handle As IntPtr, slot As Integer, channel As Integer, totalChannels As Integer) As AOModule
            Dim m = Find(handle, slot)
            If m IsNot Nothing AndAlso (channel < 0 OrElse channel >= totalChannels OrElse channel >= m.Channels) Then
                Fail(ErrCode.ChannelOutOfRange)
                Return Nothing
            End If
            Return m
        End Function

        ' Stores the value in values(channel) when it lies within the output range.
        Friend Function Store(values As Single(), channel As Integer, value As Single) As Boolean
            If value < -10 OrElse value > 10 Then Return Fail(ErrCode.ValueOutOfRange)
            values(channel) = value
            Return True
        End Function
    End Module

    Friend Class AOModule
        Friend ReadOnly Model As String
        Friend ReadOnly Channels As Integer
        Friend ReadOnly HasPowerOn As Boolean
        Friend ReadOnly Output, PowerOn, Safe As Single()
        Friend WdtEnable As Short
        Friend WdtTimeout, WdtFlag As Integer
        Friend ReadOnly WdtClock As Stopwatch = Stopwatch.StartNew()
        Friend TimedOut As Boolean

        Friend Sub New(model As String, channels As Integer, hasPowerOn As Boolean)
            Me.Model = model
            Me.Channels = channels
            Me.HasPowerOn = hasPowerOn
            Output = New Single(channels - 1) {}
            PowerOn = New Single(channels - 1) {}
            Safe = New Single(channels - 1) {}
        End Sub

        ' The timeout is in 0.1 s. Once it passes unrefreshed, the outputs take their safe values.
        Friend Sub CheckWatchdog()
            If WdtEnable <> 0 AndAlso Not TimedOut AndAlso WdtClock.ElapsedMilliseconds > WdtTimeout * 100L Then
                TimedOut = True
                Safe.CopyTo(Output, 0)
            End If
        End Sub
    End Class

    Public Enum ErrCode As UInteger
        NoError = 0
        HandleNotOpen = &H10001
        SlotEmpty
        ChannelOutOfRange
        ValueOutOfRange
        FunctionNotSupported
        OutputRefusedAfterWatchdogTimeout
        NoAnswer
        UnknownCommand
    End Enum

    Public Class ErrHandling
        Public Shared Function GetLastError() As UInteger
            Return LastError
        End Function
    End Class

    Public Class MISC
        Public Shared Function AnsiString(s As String) As Byte()
            Return Encoding.Default.GetBytes(s)
        End Function

        ' The text up to the first 0 byte.
        Public Shared Function WideString(b As Byte()) As String
            Dim length = Array.IndexOf(b, CByte(0))
            Return Encoding.Default.GetString(b, 0, If(length < 0, b.Length, length))
        End Function
    End Class

    Public Class Sys
        ' The slot that the next raw command goes to.
        Public Shared Sub ChangeSlot(slot As Byte)
            CurrentSlot = slot
        End Sub
    End Class

    Public Class UART
        ' "" is the controller's backplane; no other port answers here.
        Public Shared Function Open(port As String) As IntPtr
            If port <> "" Then
                Fail(ErrCode.NoAnswer)
                Return IntPtr.Zero
            End If
            LastHandle += 1
            OpenHandles.Add(New IntPtr(LastHandle))
            Return New IntPtr(LastHandle)
        End Function

        Public Shared Sub Close(handle As IntPtr)
            OpenHandles.Remove(handle)
        End Sub

        ' Sends the first cmdLen bytes of cmd to the module in the current slot; the module at address
        ' 00 answers its name command with its model, as text ended by a 0 byte.
        Public Shared Function SendCmdExt(handle As IntPtr, cmd As Byte(), cmdLen As UInteger, reply As Byte(), replySize As UInteger) As Boolean
            If Not OpenHandles.Contains(handle) Then Return Fail(ErrCode.HandleNotOpen)
            If CurrentSlot >= Slots.Length OrElse Slots(CurrentSlot) Is Nothing Then Return Fail(ErrCode.NoAnswer)
            If Encoding.Default.GetString(cmd, 0, CInt(cmdLen)) <> "$00M" Then Return Fail(ErrCode.UnknownCommand)
            Dim answer = MISC.AnsiString("!00" & Slots(CurrentSlot).Model & vbNullChar)
            Array.Copy(answer, reply, Math.Min(answer.Length, CInt(replySize)))
            Return True
        End Function
    End Class

    Public Class PAC_IO
        Public Shared Function WriteAO(handle As IntPtr, slot As Integer, channel As Integer, totalChannels As Integer, value As Single) As Boolean
            Dim m = FindChannel(handle, slot, channel, totalChannels)
            If m Is Nothing Then Return False
            If m.TimedOut Then Return Fail(ErrCode.OutputRefusedAfterWatchdogTimeout)
            Return Store(m.Output, channel, value)
        End Function

        Public Shared Function ReadAO(handle As IntPtr, slot As Integer, channel As Integer, totalChannels As Integer, ByRef value As Single) As Boolean
            Dim m = FindChannel(handle, slot, channel, totalChannels)
            If m Is Nothing Then Return False
            value = m.Output(channel)
            Return True
        End Function

        Public Shared Function WriteModulePowerOnValueAO(handle As IntPtr, slot As Integer, channel As Integer, totalChannels As Integer, value As Single) As Boolean
            Dim m = FindChannel(handle, slot, channel, totalChannels)
            If m Is Nothing Then Return False
            If Not m.HasPowerOn Then Return Fail(ErrCode.FunctionNotSupported)
            Return Store(m.PowerOn, channel, value)
        End Function

        Public Shared Function ReadModulePowerOnValueAO(handle As IntPtr, slot As Integer, channel As Integer, totalChannels As Integer, ByRef value As Single) As Boolean
            Dim m = FindChannel(handle, slot, channel, totalChannels)
            If m Is Nothing Then Return False
            If Not m.HasPowerOn Then Return Fail(ErrCode.FunctionNotSupported)
            value = m.PowerOn(channel)
            Return True
        End Function

        Public Shared Function WriteModuleSafeValueAO(handle As IntPtr, slot As Integer, channel As Integer, totalChannels As Integer, value As Single) As Boolean
            Dim m = FindChannel(handle, slot, channel, totalChannels)
            If m Is Nothing Then Return False
            Return Store(m.Safe, channel, value)
        End Function

        Public Shared Function ReadModuleSafeValueAO(handle As IntPtr, slot As Integer, channel As Integer, totalChannels As Integer, ByRef value As Single) As Boolean
            Dim m = FindChannel(handle, slot, channel, totalChannels)
            If m Is Nothing Then Return False
            value = m.Safe(channel)
            Return True
        End Function

        ' Stores the watchdog's settings and starts its timer.
        Public Shared Function SetModuleWDTConfig(handle As IntPtr, slot As Integer, enable As Short, timeout As Integer, flag As Integer) As Boolean
            Dim m = Find(handle, slot)
            If m Is Nothing Then Return False
            m.WdtEnable = enable
            m.WdtTimeout = timeout
            m.WdtFlag = flag
            m.WdtClock.Restart()
            Return True
        End Function

        Public Shared Function GetModuleWDTConfig(handle As IntPtr, slot As Integer, ByRef enable As Short, ByRef timeout As Integer, ByRef flag As Integer) As Boolean
            Dim m = Find(handle, slot)
            If m Is Nothing Then Return False
            enable = m.WdtEnable
            timeout = m.WdtTimeout
            flag = m.WdtFlag
            Return True
        End Function

        ' Clears a watchdog timeout and restarts the timer.
        Public Shared Function ResetModuleWDT(handle As IntPtr, slot As Integer) As Boolean
            Dim m = Find(handle, slot)
            If m Is Nothing Then Return False
            m.TimedOut = False
            m.WdtClock.Restart()
            Return True
        End Function

        Public Shared Function RefreshModuleWDT(handle As IntPtr, slot As Integer) As Boolean
            Dim m = Find(handle, slot)
            If m Is Nothing Then Return False
            m.WdtClock.Restart()
            Return True
        End Function
    End Class

End Namespace
