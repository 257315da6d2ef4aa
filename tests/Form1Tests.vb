''' <summary>
''' Each test drives Form1 as the program makes it, on the stand-in rack in stubs/: slots 0 and 3 hold
''' an I-87024, slot 1 an I-87016, slots 4 to 7 are empty. The rack lives as long as the test run.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each test builds its own Form1, sets its boxes by control name, presses its buttons and
    ''' checks the boxes and message-box texts that result. The rack's slot values, watchdog
    ''' settings and open handles outlive each form, so a test that depends on watchdog state first
    ''' resets it. Click keeps modal message boxes from blocking by closing them from a timer, and
    ''' ErrorText gives the error text that a failing call is expected to show.
    ''' </summary>
    Private ReadOnly form As New Form1()

    Public Sub New()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the form keeps it out of Application.OpenForms, where Click would otherwise take
        ' it for a message box.
        form.Close()
    End Sub

    Private Function Box(name As String) As Control
        ' Only top-level controls are found; a control inside a container comes back as Nothing.
        Return form.Controls(name)
    End Function

    ' Clicks the button, closes each message box that the click opens and gives back their texts.
    Private Function Click(name As String) As List(Of String)
        Dim texts As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, and the message loop of a modal box keeps
        ' pumping, so the handler runs while PerformClick is still blocked.
        Dim closer As New Timer() With {.Interval = 100}
        AddHandler closer.Tick,
            Sub()
                For Each shown As Form In Application.OpenForms
                    If shown IsNot form Then
                        ' The text is read from a non-public instance field named msgbox_text; if
                        ' the box's type has no such field, GetValue throws.
                        texts.Add(shown.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(shown))
                        shown.Close()
                        ' Only one box is closed per tick, since closing changes the collection
                        ' being enumerated; a box opened by another is caught on a later tick, so
                        ' texts keep their order.
                        Exit For
                    End If
                Next
            End Sub
        closer.Start()
        Try
            CType(Box(name), Button).PerformClick()
        Finally
            ' Disposing in Finally stops the ticks even when the click throws.
            closer.Dispose()
        End Try
        Return texts
    End Function

    Private Shared Function ErrorText(code As ErrCode) As String
        ' For ErrCode.SlotEmpty, which is &H10002, this gives "SlotEmpty", a line feed, then
        ' "Error Code: 0x10002".
        Return code.ToString() & vbLf & "Error Code: 0x" & CUInt(code).ToString("X")
    End Function

    <Fact>
    Public Sub Start_SelectsSlot3WithTheDefaultBoxes()
        Assert.Equal({"3", "4", "0", "1.23", "50"},
                     {Box("cmbSlot").Text, Box("txtTotalCH").Text, Box("txtCurrentCH").Text, Box("txtValue").Text, Box("txtbWDTTimeout").Text})
    End Sub

    <Fact>
    Public Sub WriteAO_ThenReadAO_ShowsEachChannelsOwnValue()
        Box("txtCurrentCH").Text = "1"
        Box("txtValue").Text = "2.5"
        ' An empty list means the click opened no message box.
        Assert.Empty(Click("btnWrite"))
        Box("txtCurrentCH").Text = "0"
        Box("txtValue").Text = "-1.5"
        Assert.Empty(Click("btnWrite"))
        Box("txtCurrentCH").Text = "1"
        Assert.Empty(Click("btnRead"))
        Assert.Equal("Read AO: 2.5", Box("txtRead").Text)
        Box("txtCurrentCH").Text = "0"
        Click("btnRead")
        Assert.Equal("Read AO: -1.5", Box("txtRead").Text)
    End Sub

    <Fact>
    Public Sub Clear_WritesZeroAndResetsTheValueBox()
        Box("txtCurrentCH").Text = "2"
        Box("txtValue").Text = "3"
        Click("btnWrite")
        Assert.Empty(Click("btnClear"))
        Assert.Equal("0", Box("txtValue").Text)
        Click("btnRead")
        Assert.Equal("Read AO: 0", Box("txtRead").Text)
    End Sub

    <Theory>
    <InlineData("btnWritePower", "btnReadPower", "Read PowerOn ValueAO: ", "6.5")>
    <InlineData("btnWriteSafe", "btnReadSafe", "Read Safe ValueAO: ", "4.5")>
    Public Sub WritePowerOnOrSafe_ThenReadIt_ShowsTheStoredValue(write As String, read As String, label As String, value As String)
        ' Channel 3 is the last one on the I-87024 in the default slot 3.
        Box("txtCurrentCH").Text = "3"
        Box("txtValue").Text = value
        Assert.Empty(Click(write))
        Assert.Empty(Click(read))
        Assert.Equal(label & value, Box("txtRead").Text)
    End Sub

    <Fact>
    Public Sub ConfigWDT_ThenGetWDTConfig_ShowsTheConfiguredTimeout()
        Box("cmbSlot").Text = "0"
        Box("txtbWDTTimeout").Text = "30"
        Assert.Empty(Click("btnCfgWDT"))
        ' Clearing the box shows that the 30 comes back from the module.
        Box("txtbWDTTimeout").Text = "0"
        Assert.Empty(Click("btnGetWDT"))
        Assert.Equal("30", Box("txtbWDTTimeout").Text)
    End Sub

    <Fact>
    Public Sub WatchdogTimeout_SetsTheSafeValueAndRefusesWritesUntilResetWDT()
        Box("cmbSlot").Text = "0"
        Box("txtValue").Text = "1.5"
        Click("btnWriteSafe")
        ' A timeout of 10 means 1000 ms, so the 2500 ms sleep lets it pass; the read then runs the
        ' watchdog check, which copies the safe value 1.5 into the output.
        Box("txtbWDTTimeout").Text = "10"
        Click("btnCfgWDT")
        Click("btnResetWDT")
        Threading.Thread.Sleep(2500)
        Click("btnRead")
        Assert.Equal("Read AO: 1.5", Box("txtRead").Text)
        Box("txtValue").Text = "2"
        Assert.Equal({ErrorText(ErrCode.OutputRefusedAfterWatchdogTimeout)}, Click("btnWrite"))
        ' The watchdog stays set to 1000 ms, so the write must follow the reset within that time.
        Assert.Empty(Click("btnResetWDT"))
        Assert.Empty(Click("btnWrite"))
        Click("btnRead")
        Assert.Equal("Read AO: 2", Box("txtRead").Text)
    End Sub

    <Fact>
    Public Sub RefreshWDT_WithinTheTimeout_KeepsTheModuleFromTimingOut()
        Box("cmbSlot").Text = "1"
        ' 30 means 3000 ms; the two 1800 ms sleeps would reach 3600 ms without the refresh, which
        ' restarts the timer in between.
        Box("txtbWDTTimeout").Text = "30"
        Click("btnCfgWDT")
        Click("btnResetWDT")
        Threading.Thread.Sleep(1800)
        Assert.Empty(Click("btnRefreshWDT"))
        Threading.Thread.Sleep(1800)
        Assert.Empty(Click("btnWrite"))
    End Sub

    ''' <summary>
    ''' Slot 5 is empty; channel 4 is within a total of 8 but not within the I-87024's 4 channels;
    ''' 25 is outside -10 to 10.
    ''' </summary>
    <Theory>
    <InlineData("5", "0", "4", "1", ErrCode.SlotEmpty)>
    <InlineData("3", "4", "8", "1", ErrCode.ChannelOutOfRange)>
    <InlineData("3", "0", "4", "25", ErrCode.ValueOutOfRange)>
    Public Sub WriteAO_Failing_ShowsTheErrorNameAndHexCode(slot As String, channel As String, total As String, value As String, expected As ErrCode)
        Box("cmbSlot").Text = slot
        Box("txtCurrentCH").Text = channel
        Box("txtTotalCH").Text = total
        Box("txtValue").Text = value
        Assert.Equal({ErrorText(expected)}, Click("btnWrite"))
        Assert.Equal(expected, CType(ErrHandling.GetLastError(), ErrCode))
    End Sub

    <Fact>
    Public Sub ReadPowerOn_OnTheI87016_WarnsThenShowsTheUnsupportedError()
        Box("cmbSlot").Text = "1"
        Dim texts = Click("btnReadPower")
        Assert.Equal(2, texts.Count)
        Assert.EndsWith("Your module is I-87016", texts(0))
        Assert.Equal(ErrorText(ErrCode.FunctionNotSupported), texts(1))
        ' The failed read leaves the value at 0.
        Assert.Equal("Read PowerOn ValueAO: 0", Box("txtRead").Text)
    End Sub

    <Fact>
    Public Sub ReadPowerOn_OnAnEmptySlot_ShowsTheNameCommandsError()
        Box("cmbSlot").Text = "6"
        ' Slot 6 is empty, so the name command fails before any read is tried.
        Assert.Equal({ErrorText(ErrCode.NoAnswer)}, Click("btnReadPower"))
    End Sub

    <Fact>
    Public Sub ReadPowerOn_WithAnEmptyValueBox_ThrowsAndClosesThePortItOpened()
        Dim openHandles = CType(GetType(UART).Assembly.GetType("PACNET.Rack").
            GetField("OpenHandles", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), HashSet(Of IntPtr))
        Box("txtValue").Text = ""
        Assert.Throws(Of FormatException)(Sub() Click("btnReadPower"))
        ' The handle set must be empty after the exception, so the port that the click opened has
        ' been closed.
        Assert.Empty(openHandles)
    End Sub

    <Fact>
    Public Sub EmptyValueBox_ThrowsBeforeAnyCall()
        Box("txtValue").Text = ""
        Assert.Throws(Of FormatException)(Sub() Click("btnWrite"))
    End Sub
End Class
