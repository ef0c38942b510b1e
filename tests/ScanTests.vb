''' <summary>The scanning job: reads from the reader, de-duplicated, decoded, answered by the core, shown and counted.</summary>
Public Class ScanTests

    <Fact>
    Public Sub NewTagsAreShownWithTheCoreAnswerCountedAndKeptOverARestart()
        Using reader As New FakeReader()
            ' The count starts at 0 so the label's total comes from this test's reads alone.
            Using form As FrmMain = StartScanning(reader, Sub(c) c.Tags_Read_Count = 0)
                ' The second KNOWN_TAG read comes within TagManager's Remove_TimeOut, so AddTag
                ' reports it as TAG_REPEAT. Only KNOWN_TAG and tag 2 (antenna 2, with a TID)
                ' count, giving 2.
                reader.Send("1 -50 " & KNOWN_TAG, "1 -51 " & KNOWN_TAG, "2 -40 " & WntTag(2) & " E2801160")
                ' Requiring the top row to end with the last-tag label ties the wait to the last
                ' tag being shown, not only counted.
                Assert.True(WaitFor(Function() form.lblTagCount.Text = "Tags Read: 2" AndAlso Cells(form, 0).EndsWith(form.lblLastTagInfo.Text)))
                ' The pause gives any late row time to appear, so the count of 2 also shows the
                ' repeat read added none.
                Pump(0.5)
                Assert.Equal(2, form.dgvTagItems.Rows.Count)
                ' The newest on top; the core knows only the first tag.
                Assert.Matches("^2\|\|\|\|.+", Cells(form, 0))
                Assert.Matches("^1\|SKU-1001\|Truck 12\|Bay 3\|.+", Cells(form, 1))
                Assert.Equal(Color.LimeGreen, form.lblReaderStatus.BackColor)
                Assert.Equal("Reader CONNECTED OK", form.lblCoreStatus.Text)
            End Using
        End Using
        ' A second station on the same settings file starts at "Tags Read: 2", so the count was
        ' written and read back.
        Using reader As New FakeReader()
            Using form As FrmMain = StartScanning(reader)
                Assert.Equal("Tags Read: 2", form.lblTagCount.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub OnlyNewWntTagsOnEnabledAntennasAreCounted()
        Using reader As New FakeReader()
            Using form As FrmMain = StartScanning(reader, Sub(c)
                                                              c.Tags_Read_Count = 0
                                                              c.RescanResetTmr = 1
                                                              c.Ant3Enabled = False
                                                          End Sub)
                ' Only the first WntTag(5) of these six reads counts. Antenna 3 is disabled, and
                ' the second tag's type byte is 41, not TAG_TYPE_WNT. The third is a WNT tag whose
                ' SeqId bytes FF FF FF FF give -1. "XYZ" is not 32 hex digits, so
                ' TryConvertTagHexToTag128Shipping throws, and the last read repeats tag 5.
                reader.Send("3 -50 " & WntTag(3),
                            "1 -50 41000000000000000000000000000004",
                            "1 -50 57" & New String("0"c, 22) & "FFFFFFFF",
                            "1 -50 XYZ",
                            "1 -50 " & WntTag(5), "1 -50 " & WntTag(5))
                Assert.True(WaitFor(Function() form.lblTagCount.Text = "Tags Read: 1"))
                ' Past the rescan time the same tag counts again.
                Pump(1.5)
                reader.Send("1 -50 " & WntTag(5))
                Assert.True(WaitFor(Function() form.lblTagCount.Text = "Tags Read: 2"))
                ' Tag 5's second counted read adds a row above its first, so both top rows start
                ' with 5.
                Assert.Equal(2, form.dgvTagItems.Rows.Count)
                Assert.StartsWith("5|", Cells(form, 0))
                Assert.StartsWith("5|", Cells(form, 1))
                ' The "XYZ" read is logged under this text and scanning goes on.
                Assert.Contains("Error Parsing Tag Contents", LogText())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AReaderWithoutActivationKeyIsNotAuthenticatedAndCountsNothing()
        ' An empty key makes the reader's first line blank, so LLRPControl.ActivationKey is empty;
        ' the test expects the core to stay unauthenticated with it.
        Using reader As New FakeReader(key:="")
            Using form As FrmMain = StartStation("127.0.0.1:" & reader.Port, Sub(c) c.Tags_Read_Count = 0)
                Assert.True(WaitFor(Function() form.lblCoreStatus.Text = "Reader NOT CONNECTED"))
                reader.Send("1 -50 " & KNOWN_TAG)
                ' While the core is unauthenticated, LogScanObservationMalfuncJunc returns False
                ' at once, so the read is neither counted nor shown.
                Pump(1.5)
                Assert.Equal(Color.Red, form.lblCoreStatus.BackColor)
                Assert.Equal("Tags Read: 0", form.lblTagCount.Text)
                Assert.Equal(0, form.dgvTagItems.Rows.Count)
            End Using
        End Using
    End Sub

End Class
