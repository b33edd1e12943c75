' Drives both main windows as a user would, with the FishFace40 stand-in reading a disc file
' that each test writes.
Public Class CDPlayerTests
    ''' <summary>
    ''' Theory data names the program under test, and OpenWindow opens the Luxus window only for
    ''' this exact string.
    ''' </summary>
    Private Const Luxus As String = "CDPlayerLuxus"
    ''' <summary>
    ''' Any program name other than Luxus makes OpenWindow open this window.
    ''' </summary>
    Private Const Orig As String = "CDPlayerOrig"
    ' 78 bits: three tracks of 26, as CDPlayerLuxus reads them.
    Private Const Disc As String = "10110110100111000101101000" & "11100001111010000011010011" & "11100100111100101011011001"

    ''' <summary>
    ''' The disc file is written before the window exists, and FishFace.OpenInterface reads it
    ''' through FISHFACE_DISC. Passing Nothing clears the process-wide variable, so that read fails
    ''' and OpenInterface throws FishFaceException.
    ''' </summary>
    Private Shared Function OpenWindow(ByVal program As String, ByVal bits As String) As Form
        If bits Is Nothing Then
            Environment.SetEnvironmentVariable("FISHFACE_DISC", Nothing)
        Else
            Dim path As String = IO.Path.GetTempFileName()
            IO.File.WriteAllText(path, bits)
            Environment.SetEnvironmentVariable("FISHFACE_DISC", path)
        End If
        Dim window As Form
        If program = Luxus Then window = New CDPlayerLuxus.frmMainLuxus Else window = New CDPlayerOrig.CDPlayerOrig
        window.Show()
        ' Pumps pending messages so that the window's start-up handlers have run before any
        ' assertion reads its controls.
        Application.DoEvents()
        Return window
    End Function

    ''' <summary>
    ''' Looks the button up among the window's direct controls by Name, so a missing name ends in a
    ''' NullReferenceException. PerformClick runs the handler synchronously, so the returned button
    ''' shows its state after the handler has finished.
    ''' </summary>
    Private Shared Function Click(ByVal window As Form, ByVal button As String) As Button
        Dim target As Button = CType(window.Controls(button), Button)
        target.PerformClick()
        Return target
    End Function

    ''' <summary>
    ''' These are the controls' values once a run has fully ended, whether it played to the end, was
    ''' halted or failed to open the interface.
    ''' </summary>
    Private Shared Sub AssertIdleAfterRun(ByVal window As Form)
        Assert.Equal("--- Auf ein Neues ---", window.Controls("lblStatus").Text)
        Assert.True(window.Controls("cmdAction").Enabled)
        Assert.Equal("&ENDE", window.Controls("cmdEnde").Text)
        Assert.False(window.IsDisposed)
    End Sub

    <Theory, InlineData(Luxus), InlineData(Orig)>
    Public Sub OpenShowsReadyStatusWithUsbChosen(ByVal program As String)
        Using window As Form = OpenWindow(program, Disc)
            Assert.Equal("Wenn Interface OK : ACTION", window.Controls("lblStatus").Text)
            Assert.Equal("USB", window.Controls("cboPortName").Text)
        End Using
    End Sub

    <Fact>
    Public Sub LuxusPlaysEachGroupOfFourBitsAsOneTone()
        Using window As Form = OpenWindow(Luxus, Disc)
            Click(window, "cmdAction")
            ' The first 7 lines are the 3 track dumps with their headers plus the "Dekodierte
            ' Töne" heading. Each later line is one tone.
            Dim lines = CType(window.Controls("lstWerte"), ListBox).Items.Cast(Of String)().ToList()
            Assert.Equal({"Spur : 0", "1 0 1 1 0 1 1 0 1 0 0 1 1 1 0 0 0 1 0 1 1 0 1 0 0 0 ",
                          "Spur : 1", "1 1 1 0 0 0 0 1 1 1 1 0 1 0 0 0 0 0 1 1 0 1 0 0 1 1 ",
                          "Spur : 2", "1 1 1 0 0 1 0 0 1 1 1 1 0 0 1 0 1 0 1 1 0 1 1 0 0 1 ",
                          "Dekodierte Töne"}, lines.Take(7))
            ' Track 0's last bit is overwritten by track 1's first, and so on.
            Assert.Equal({"1011->Frequenz : 1100", "0110->Frequenz : 600", "1001->Frequenz : 900",
                          "1100->Frequenz : 1200", "0101->Frequenz : 500", "1010->Frequenz : 1000",
                          "0111->Frequenz : 700", "0000->Frequenz : 0", "1111->Frequenz : 1500",
                          "0100->Frequenz : 400", "0001->Frequenz : 100", "1010->Frequenz : 1000",
                          "0111->Frequenz : 700", "1001->Frequenz : 900", "0011->Frequenz : 300",
                          "1100->Frequenz : 1200", "1010->Frequenz : 1000", "1101->Frequenz : 1300"}, lines.Skip(7))
            AssertIdleAfterRun(window)
        End Using
    End Sub

    <Fact>
    Public Sub OrigStoresTheBitsInvertedAndPlaysToTheEnd()
        Using window As Form = OpenWindow(Orig, Disc)
            Click(window, "cmdAction")
            ' Reads the private Datenfeld field by reflection, so renaming that field breaks this
            ' test.
            Dim stored = CType(GetType(CDPlayerOrig.CDPlayerOrig).GetField("Datenfeld", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(window), Boolean())
            ' Expects 76 values: the first 75 disc bits inverted, with '0' becoming True, then
            ' False. The disc begins "1011", so the field begins False, True, False, False.
            Assert.Equal(Disc.Take(75).Select(Function(bit) bit = "0"c).Concat({False}), stored)
            AssertIdleAfterRun(window)
        End Using
    End Sub

    ' A disc of silent groups pauses 400 ms per group, so a halt shows in the time taken.
    <Theory, InlineData(Luxus, "0"), InlineData(Orig, "1")>
    Public Sub HaltStopsPlaybackAndTheWindowStaysOpen(ByVal program As String, ByVal silentBit As String)
        ' Each program gets a bit that yields silent groups. For Luxus, "0000" decodes to
        ' frequency 0. Orig stores bits inverted. The 1 ms timer ticks only while the run pumps
        ' messages through FishFace.Finish.
        Using window As Form = OpenWindow(program, New String(silentBit(0), 78)), halt As New Timer With {.Interval = 1}
            Dim closingRefused As Boolean
            AddHandler halt.Tick, Sub()
                                      ' The button reads "&HALT" only while a run is in progress,
                                      ' so the halt waits until playback has started.
                                      If window.Controls("cmdEnde").Text <> "&HALT" Then Return
                                      halt.Stop()
                                      window.Close()
                                      ' A close attempted mid-run must be refused, leaving the
                                      ' window undisposed.
                                      closingRefused = Not window.IsDisposed
                                      Click(window, "cmdEnde")
                                  End Sub
            halt.Start()
            ' PerformClick returns only when the run ends, so the time from here covers the whole
            ' run.
            Dim started As Date = Now
            Click(window, "cmdAction")
            Assert.True(closingRefused)
            ' 18 groups × 400 ms = 7200 ms, the time a run through every group would take.
            Assert.True((Now - started).TotalMilliseconds < 18 * 400, "played every group")
            AssertIdleAfterRun(window)
        End Using
    End Sub

    <Theory, InlineData(Luxus), InlineData(Orig)>
    Public Sub WithoutInterfaceActionShowsTheMessageAndReturnsToIdle(ByVal program As String)
        Using window As Form = OpenWindow(program, Nothing), closer As New Timer With {.Interval = 50}
            Dim message As Form = Nothing
            AddHandler closer.Tick, Sub()
                                        ' Takes any open form other than the main window as the
                                        ' error message that the failed OpenInterface brings up.
                                        message = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot window)
                                        ' Stopping first keeps later ticks from closing anything
                                        ' else.
                                        If message IsNot Nothing Then closer.Stop() : message.Close()
                                    End Sub
            closer.Start()
            Click(window, "cmdAction")
            Assert.NotNull(message)
            AssertIdleAfterRun(window)
        End Using
    End Sub

    <Theory, InlineData(Luxus), InlineData(Orig)>
    Public Sub EndClosesTheIdleWindow(ByVal program As String)
        Using window As Form = OpenWindow(program, Disc)
            ' The handler renames the button before the window closes, and the returned reference
            ' is still readable after disposal.
            Assert.Equal("Abbrechen", Click(window, "cmdEnde").Text)
            Assert.True(window.IsDisposed)
        End Using
    End Sub
End Class
