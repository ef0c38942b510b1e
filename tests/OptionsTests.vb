''' <summary>Menu: Options behind the administrator's password, and Exit.</summary>
Public Class OptionsTests
    ''' <summary>
    ''' EditOptions enters this password, and the first test expects its "wrong" entry to be
    ''' refused, so the two must differ.
    ''' </summary>
    Private Const PASSWORD As String = "station-admin-test"

    ''' <summary>
    ''' Arranges, before the menu click, both the answer to the password prompt and what happens
    ''' once FrmOptions appears. The edit goes straight into App.Configuration, the very object the
    ''' grid shows. Only the button pressed afterwards then decides whether FrmOptions.OnFormClosed
    ''' writes the edit to the file (OK) or reads the file back over it (Cancel).
    ''' </summary>
    Private Shared Sub EditOptions(edit As Action(Of AppConfig), button As Func(Of FrmOptions, Button))
        EnterPassword(PASSWORD)
        WhenShown(Function(f) TypeOf f Is FrmOptions, Sub(f)
                                                           edit(App.Configuration)
                                                           button(DirectCast(f, FrmOptions)).PerformClick()
                                                       End Sub)
    End Sub

    <Fact>
    Public Sub OptionsNeedThePasswordAndCancelKeepsTheSettings()
        Using reader As New FakeReader()
            Using form As FrmMain = StartScanning(reader)
                Dim refused As Boolean = False
                ' The refusal is arranged before the click: refused only turns True if a box
                ' captioned "Incorrect Password" appears, and closing it lets the click return.
                EnterPassword("wrong")
                WhenShown(Function(f) f.Text = "Incorrect Password", Sub(f)
                                                                          refused = True
                                                                          f.Close()
                                                                      End Sub)
                form.mnuOptions.PerformClick()
                Assert.True(refused)
                ' The reader is restarted on a new connection, and the old one is shut down.
                Assert.True(WaitFor(Function() reader.Connections = 2))
                Assert.True(WaitFor(Function() reader.ClosedByStation(0)), "the old reader connection was left open")

                ' On Cancel the "Dock 9" edit already sits in App.Configuration, so the re-read
                ' must undo it. Both the setting and the label must still hold the name the
                ' station started with.
                EditOptions(Sub(c) c.StationName = "Dock 9", Function(f) f.btnCancel)
                form.mnuOptions.PerformClick()
                Assert.Equal("Dock 4", App.Configuration.StationName)
                Assert.Equal("Dock 4", form.lblStationName.Text)

                ' On OK the new name reaches the label. A fresh AppConfig, initialized from the
                ' settings file, checks what was written rather than the shared instance.
                EditOptions(Sub(c) c.StationName = "Dock 7", Function(f) f.btnOK)
                form.mnuOptions.PerformClick()
                Assert.Equal("Dock 7", form.lblStationName.Text)
                Dim saved As New AppConfig()
                saved.Initialize()
                Assert.Equal("Dock 7", saved.StationName)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LoweringMaxTagsKeepsTheNewestRowsAndTheReaderReconnects()
        Using reader As New FakeReader()
            Using form As FrmMain = StartScanning(reader)
                ' Three distinct tags on antenna 1, so three rows once all are shown.
                reader.Send("1 -50 " & WntTag(11), "1 -50 " & WntTag(12), "1 -50 " & WntTag(13))
                Assert.True(WaitFor(Function() form.dgvTagItems.Rows.Count = 3))

                ' A limit above the rows shown keeps them all, and the reader comes back: its next tag
                ' is shown with antenna 1's new line.
                EditOptions(Sub(c)
                                ' 5 is above the three rows shown, so none is dropped; the
                                ' Ant1UserId change is what the log check at the end looks for.
                                c.Max_Tags_On_Screen = 5
                                c.Ant1UserId = "L9"
                            End Sub, Function(f) f.btnOK)
                form.mnuOptions.PerformClick()
                Assert.Equal(3, form.dgvTagItems.Rows.Count)
                Assert.True(WaitFor(Function() reader.Connections = 2))
                ' The send sits inside the wait because LLRPControl raises TagsObserved only while
                ' IsRunning, so a read sent before the new connection runs is dropped and must be
                ' repeated.
                Assert.True(WaitFor(Function()
                                        reader.Send("1 -50 " & WntTag(14))
                                        Return Cells(form, 0).StartsWith("14|")
                                    End Function))
                Assert.Equal(Color.LimeGreen, form.lblReaderStatus.BackColor)

                ' A limit below them keeps the newest.
                EditOptions(Sub(c) c.Max_Tags_On_Screen = 2, Function(f) f.btnOK)
                form.mnuOptions.PerformClick()
                Assert.Equal(2, form.dgvTagItems.Rows.Count)
                Assert.StartsWith("14|", Cells(form, 0))
                Assert.StartsWith("13|", Cells(form, 1))
                ' This is the text of Observation.ToString in the core client: tag hex, station,
                ' antenna, type, then line. So line=L9 shows that antenna 1's new id reached tag
                ' 14's observation.
                Assert.Contains(WntTag(14) & " station=Dock 4 antenna=1 type=Shipping line=L9", LogText())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ExitWritesTheWindowStateToTheSettings()
        Using reader As New FakeReader()
            ' With the stored Bounds emptied first, a Bounds in the file that matches the form can
            ' only come from what the exit wrote.
            Dim form As FrmMain = StartScanning(reader, Sub(c) c.Bounds = Rectangle.Empty)
            Dim bounds As Rectangle = form.Bounds
            Pump(2)
            ' Previous_Time_Interval must come out later than one second before this moment, so a
            ' time left from an earlier run fails.
            Dim beforeExit As Date = Date.Now
            form.mnuExit.PerformClick()
            ' Exit disposes the form itself, which is why no Using wraps it.
            Assert.True(form.IsDisposed)
            Dim saved As New AppConfig()
            saved.Initialize()
            Assert.Equal(bounds, saved.Bounds)
            Assert.Equal(FormWindowState.Normal, saved.WindowState)
            Assert.True(saved.Previous_Time_Interval > beforeExit.AddSeconds(-1))
        End Using
    End Sub

End Class
