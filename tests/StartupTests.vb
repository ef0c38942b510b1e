''' <summary>
''' Starts the station form through StartStation, with a settings hook that presets the saved tag
''' count and the time of the previous close, then checks the labels FrmMain shows. One test points
''' at a loopback port with nothing listening and expects a two-day-old count of 7 to show as 0 and
''' the reader status to turn red. The other runs a FakeReader and contrasts a restart moments after
''' closing with one after midnight has passed.
''' </summary>
Public Class StartupTests

    <Fact>
    Public Sub StartShowsTheStationWithANewDaysCountAndTheReaderDown()
        ' A reader address on this machine with nothing listening.
        Dim closed As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        ' Port 0 lets the system pick a free port; stopping the listener again leaves that port
        ' refusing connections.
        closed.Start()
        Dim port As Integer = DirectCast(closed.LocalEndpoint, Net.IPEndPoint).Port
        closed.Stop()
        Using form As FrmMain = StartStation("127.0.0.1:" & port, Sub(c)
                                                                      c.Tags_Read_Count = 7
                                                                      c.Previous_Time_Interval = Date.Now.AddDays(-2)
                                                                  End Sub)
            ' Gives the form a second of message processing before the labels are read.
            Pump(1)
            Assert.Equal("Dock 4", form.lblStationName.Text)
            Assert.Equal("Tags Read: 0", form.lblTagCount.Text)
            Assert.Equal(Color.Red, form.lblReaderStatus.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub ARestartKeepsTheDaysCountAndTheNextDayStartsAtZero()
        Using reader As New FakeReader()
            ' Closed a moment ago: the count goes on.
            Using form As FrmMain = StartStation("127.0.0.1:" & reader.Port, Sub(c)
                                                                                c.Tags_Read_Count = 7
                                                                                c.Previous_Time_Interval = Date.Now
                                                                            End Sub)
                Assert.Equal("Tags Read: 7", form.lblTagCount.Text)
            End Using
            ' Closed at 23:59 last night, less than a day ago: the midnight reset has passed.
            Using form As FrmMain = StartStation("127.0.0.1:" & reader.Port, Sub(c)
                                                                                c.Tags_Read_Count = 7
                                                                                ' Date.Today.AddMinutes(-1) is 23:59 yesterday, so
                                                                                ' under 24 hours have elapsed but the date has
                                                                                ' changed; expecting 0 means the reset follows the
                                                                                ' calendar day, not the elapsed time.
                                                                                c.Previous_Time_Interval = Date.Today.AddMinutes(-1)
                                                                            End Sub)
                Assert.Equal("Tags Read: 0", form.lblTagCount.Text)
            End Using
        End Using
    End Sub

End Class
