' Runs a scanning station's main window. It drives an LLRP reader, shows each newly seen
' qualifying tag as a grid row with a running count, reports that tag to a core service, and
' prints a report from arList and ts_List. OnLoad sets up loggers, restores the saved count,
' connects the reader and creates the TagManager. The reader's Idle state starts the core client,
' and the core's successful authentication enables reading and lets mRFIDCtrl_TagsObserved process
' reads. Reader and core events may arrive on other threads; each handler re-posts itself to the
' UI thread with BeginInvoke before touching fields or controls. The tag count and grid are
' cleared once a day by ResetCountCheck, which compares clock times against a timestamp persisted
' in App.Configuration.
Imports Westwind.Utilities
Imports RenleTro.RFID.Impinj
Imports RenleTro.RFID.EPCglobal
Imports MELLELIO.CabineTrack.TagStructure
Imports RenleTro.Logger
Imports RenleTro.CabineTrack.Syritec.Core
Imports RenleTro.Windows.Forms


Partial Public Class FrmMain

#Region " Module Scope Variables "

    ''' <summary>
    ''' Replaced by every ConnectReader call and set to Nothing by DisconnectReader and
    ''' btnMenu_Click, so it can be Nothing between a teardown and the next connect.
    ''' </summary>
    Protected mRFIDCtrl As LLRPControl
    ''' <summary>
    ''' Written by the connection event and also set True by every UI-thread pass of
    ''' mRFIDCtrl_StatusChange.
    ''' </summary>
    Protected mRFIDCtrl_isConnected As Boolean
    ''' <summary>
    ''' Last state reported by mRFIDCtrl_StatusChange; the startup watchdog shows the reader error
    ''' dialog when this is not Running.
    ''' </summary>
    Protected RFIDCtrlState As LLRPControl.CtrlState
    ''' <summary>
    ''' ConnectReader sets it True and mnuOptions_Click sets it False; while False, the watchdog
    ''' tick does nothing, so no reader error appears while the options dialog is open.
    ''' </summary>
    Protected Shared mReaderCanError As Boolean = False '== Is reader allowed to give ERROR!
    ''' <summary>
    ''' Records that a connection existed, so that a later drop re-arms the watchdog once and then
    ''' clears the flag.
    ''' </summary>
    Protected ReaderConnectionStatusWasConnected As Boolean
    ''' <summary>
    ''' Re-created whenever the count is reset, so any tag history it keeps starts over at that
    ''' point.
    ''' </summary>
    Protected Shared mTagMgr As TagManager
    ''' <summary>
    ''' Counts qualifying new tags. It is mirrored into Tags_Read_Count after each tag so the count
    ''' survives a restart on the same day.
    ''' </summary>
    Protected numTagsRead As Integer

    ''' <summary>
    ''' Maps each antenna name key to its configured line number. OnLoad adds the four entries once,
    ''' and the options handler only overwrites their values, so lookups by the four keys never
    ''' miss.
    ''' </summary>
    Private mAntIdToLineNum As New Dictionary(Of String, String)
    ''' <summary>
    ''' Created by ConnectToCore only when the reader reports Idle and no client exists yet.
    ''' </summary>
    Private mCoreClient As CoreClientControl
    Private isCoreConnected As Boolean
    ''' <summary>
    ''' Gate for tag processing and for enabling reads in ConnectReader; it is set only from the
    ''' core's authentication event.
    ''' </summary>
    Private isCoreAuthenticated As Boolean
    Private countWasReset As Boolean
    ''' <summary>
    ''' Point size used for the cells of new grid rows. Small maps to 14, medium to 18, large to 22,
    ''' and any other setting to 18.
    ''' </summary>
    Private curTagSize As Single

    ''' <summary>
    ''' Source and log name shared by the EventLog instance and the WindowsEventLogLogger, so both
    ''' write to the same log.
    ''' </summary>
    Public Const EVENTLOGGER_SOURCE As String = "Syritec.ScanningStations"
    Public Const EVENTLOGGER_LOGNAME As String = "Syritec"

    ''' <summary>
    ''' Only its Source is used, as the source for the shared EventLog.WriteEntry calls.
    ''' </summary>
    Public elog As EventLog

    ''' <summary>
    ''' Set True when the reader drops. The next connect event then tears the controller down and
    ''' builds a fresh one instead of reusing it.
    ''' </summary>
    Private isConfig As Boolean
    ''' <summary>
    ''' False means the next printed page still needs the header row. It is reset before each print
    ''' job, so only a job's first page gets the header.
    ''' </summary>
    Private mflgPrintInProgress As Boolean
    Private PrintFont As System.Drawing.Font
    ''' <summary>
    ''' Index of the next record to print. It persists across PrintPage calls so each page continues
    ''' where the previous page stopped.
    ''' </summary>
    Private nStartingPrintPosition As Integer
    ''' <summary>
    ''' arList and ts_List are parallel: printed line i uses arList(i) with ts_List(i), so they must
    ''' grow together. Every reset path clears both.
    ''' </summary>
    Private arList As New List(Of LLRPControl.TagActivity)
    Private ts_List As New List(Of Date)
#End Region

#Region " Module scope constants "


#End Region

#Region " Form Management "


    ''' <summary>
    ''' Order matters here. Loggers come first, then the base load, then RestoreWindowState, which
    ''' may clear the count. Next come the event log, the reader and the TagManager, and only then
    ''' the antenna map, the font size and the timers that depend on them.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)

        If App.Configuration.VerboseLoggingEnabled Then
            AppLogger.Add(New FileLogger(LogLevel.Debugging))
        Else
            AppLogger.Add(New FileLogger(LogLevel.Information))
        End If
        ' Raises the Load event for any attached handlers before the saved count and window state
        ' are restored.
        MyBase.OnLoad(e)

        ' ResetCountCheck inside this call can create a TagManager. The assignment after
        ' ConnectReader below replaces it with another one built from the same settings.
        RestoreWindowState()

        'Setup the event logger
        elog = New EventLog(EVENTLOGGER_LOGNAME, ".", EVENTLOGGER_SOURCE)

        ' Sends every message at Debugging level or higher to the Windows event log under the
        ' names above.
        AppLogger.Add(New WindowsEventLogLogger(LogLevel.Debugging, EVENTLOGGER_LOGNAME, EVENTLOGGER_SOURCE))

        Try
            If App.Configuration.VerboseLoggingEnabled Then
                AppLogger.Add(New FileLogger(LogLevel.Verbose))
            Else
                AppLogger.Add(New FileLogger(LogLevel.Information))
            End If
            ' ConnectReader sits inside the Try, so a failing reader setup is logged and the form
            ' still loads. In that case the TagManager line after it is skipped.
            ConnectReader()
            ' Times are passed in milliseconds. For example, RescanResetTmr 5 gives 5000, and
            ' RFID_ScanTime_Sec 3 gives 3000 and then 1500 for the half-time argument, because "/"
            ' yields a fractional result.
            mTagMgr = New TagManager(0, (App.Configuration.RescanResetTmr * 1000), (App.Configuration.RFID_ScanTime_Sec * 1000), (App.Configuration.RFID_ScanTime_Sec / 2) * 1000)
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "Caught exception in cstor.  Ex.Message = {0}, Ex.ToString() = {1}", (ex.Message + MESSAGE_SEPARATOR + ex.ToString()))
        End Try

        ' The keys are the names that mRFIDCtrl_TagsObserved looks up for antenna numbers 1 to 4.
        ' Running this block a second time would throw on the duplicate keys.
        mAntIdToLineNum.Add(ANT1_NAME, App.Configuration.Ant1UserId)
        mAntIdToLineNum.Add(ANT2_NAME, App.Configuration.Ant2UserId)
        mAntIdToLineNum.Add(ANT3_NAME, App.Configuration.Ant3UserId)
        mAntIdToLineNum.Add(ANT4_NAME, App.Configuration.Ant4UserId)

        Select Case App.Configuration.View_Font_Size
            Case VIEW_SMALL
                curTagSize = 14
            Case VIEW_MED
                curTagSize = 18
            Case VIEW_LARGE
                curTagSize = 22
            Case Else
                curTagSize = 18
        End Select
        ' Column 4's header is always bold at size 14, whatever view size is configured.
        dgvTagItems.Columns(4).HeaderCell.Style.Font = New System.Drawing.Font(FONT_NAME, 14, FontStyle.Bold)
        ' Only when all four antennas still carry the default line number does the one-shot
        ' warning timer start.
        If (App.Configuration.Ant1UserId = DEFAULT_LINE_NUM And App.Configuration.Ant2UserId = DEFAULT_LINE_NUM And App.Configuration.Ant3UserId = DEFAULT_LINE_NUM And App.Configuration.Ant4UserId = DEFAULT_LINE_NUM) Then
            tmrAntennaIDReset.Enabled = True
        End If

        ' Started last, so its first tick finds the antenna map and the TagManager already set.
        tmrCountResetCheck.Enabled = True
        Tag128ShippingFactory.Register()
        Refresh()      'this gets rid of ghost images from old bitmaps drawn over the edges of the screen. 


    End Sub

    ''' <summary>
    ''' Shutdown order: persist the window state and timestamp, stop the core client, detach
    ''' printing, drop the TagManager, stop the reader, and finally kill matching processes. The two
    ''' disconnects each block the UI thread for several seconds.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        ' Also stamps Previous_Time_Interval. The next start compares against this stamp to decide
        ' whether a day has passed.
        SaveWindowState()

        DisconnectCoreClient()
        RemoveHandler printDoc.PrintPage, AddressOf Me.printDoc_PrintPage
        mTagMgr = Nothing
        DisconnectReader()
        ' Processes named FULL_PROCESS_NAME are killed only when their main window title is empty;
        ' a process with a titled window is left running.
        Dim arrProcess() As Process = Process.GetProcessesByName(FULL_PROCESS_NAME)

        For Each p As Process In arrProcess

            If p.MainWindowTitle = "" Then p.Kill()

        Next

    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)


    End Sub


#Region "Event Handlers"

    ''' <summary>
    ''' A reader that is not both connected and running is unhooked, shut down and discarded before
    ''' the menu opens, and cmsMenu_Closed then builds a new one. The check dereferences mRFIDCtrl,
    ''' so it must be set when the button is clicked.
    ''' </summary>
    Private Sub btnMenu_Click(sender As Object, e As EventArgs) Handles btnMenu.Click

        If mRFIDCtrl.IsConnected = False Or mRFIDCtrl.IsRunning = False Then
            RemoveHandler mRFIDCtrl.ConnectionStatusChanged, AddressOf mRFIDCtrl_ConnectionStatusChanged
            RemoveHandler mRFIDCtrl.StatusChange, AddressOf mRFIDCtrl_StatusChange
            RemoveHandler mRFIDCtrl.TagsObserved, AddressOf mRFIDCtrl_TagsObserved
            mRFIDCtrl.Shutdown()
            mRFIDCtrl = Nothing
        End If
        ' Opens the menu upward and to the right from the button's top-left corner.
        cmsMenu.Show(btnMenu.PointToScreen(New System.Drawing.Point(0, 0)), ToolStripDropDownDirection.AboveRight)
    End Sub

    ''' <summary>
    ''' Reconnects only when the menu button, or anything else, left the reader as Nothing; a
    ''' working reader is kept as is.
    ''' </summary>
    Private Sub cmsMenu_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs) Handles cmsMenu.Closed
        If mRFIDCtrl Is Nothing Then
            ConnectReader()
        End If
    End Sub

    ''' <summary>
    ''' Each job starts from record 0 with the header row. The handler is removed before it is added
    ''' so that repeated reports never attach it twice, which would print every page twice.
    ''' </summary>
    Private Sub btnReport_Click(sender As Object, e As EventArgs) Handles btnReport.Click
        Try
            nStartingPrintPosition = 0
            mflgPrintInProgress = False
            printDialog.Document = printDoc
            ' The dialog opens with the document's current printer settings; the chosen settings
            ' are copied back only on OK.
            printDialog.PrinterSettings = printDoc.PrinterSettings
            printDialog.AllowCurrentPage = True

            If printDialog.ShowDialog = DialogResult.OK Then
                PrintFont = New Drawing.Font("Courier New", 10)
                printDoc.PrinterSettings = printDialog.PrinterSettings
                RemoveHandler printDoc.PrintPage, AddressOf Me.printDoc_PrintPage
                AddHandler printDoc.PrintPage, AddressOf Me.printDoc_PrintPage
                printDoc.Print()
            End If
            mflgPrintInProgress = False
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "btnReport_Click: Exception - {0}", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills one page per call: the header on the first page only, then records from
    ''' nStartingPrintPosition until the page is full. Example: margin height 900 and line height 15
    ''' give 60 lines. With 100 records, page one prints the header plus 59 records, and page two
    ''' prints the remaining 41 and sets HasMorePages False.
    ''' </summary>
    Private Sub printDoc_PrintPage(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs)
        Dim nLinesPerPage As Double = 0
        Dim nLineCounter As Integer = 0
        Dim nLeftMargin As Double = e.MarginBounds.Left
        Dim nCurrentY As Double = e.MarginBounds.Top
        Dim strData As String = ""
        ' With an empty list this is False from the start, so the job is one page holding only the
        ' header.
        Dim MorePagesToPrint As Boolean = nStartingPrintPosition < arList.Count

        ' Print the header 
        If Not mflgPrintInProgress Then
            ' nLineCounter is still 0 here, so the header sits at the top margin.
            nCurrentY = e.MarginBounds.Top + (nLineCounter * PrintFont.GetHeight(e.Graphics))
            e.Graphics.DrawString(CONST_SCAN_HEADER_ROW, PrintFont, Brushes.Black, nLeftMargin, nCurrentY, New StringFormat())
            mflgPrintInProgress = True
            nLineCounter = nLineCounter + 1
        End If
        ' Calculate the number of lines per page. 
        nLinesPerPage = e.MarginBounds.Height / PrintFont.GetHeight(e.Graphics)
        ' Print each line of the file. 
        While nLineCounter < nLinesPerPage And MorePagesToPrint
            ' SCAN_FORMAT_STRING receives the full EPC hex, the serialized TID and the timestamp
            ' stored at the same index.
            strData = String.Format(SCAN_FORMAT_STRING,
                            arList(nStartingPrintPosition).EPCTag.GetHexStringFull(),
                            arList(nStartingPrintPosition).SerializedTIDString(),
                            ts_List(nStartingPrintPosition))

            nCurrentY = e.MarginBounds.Top + (nLineCounter * PrintFont.GetHeight(e.Graphics))
            e.Graphics.DrawString(strData, PrintFont, Brushes.Black, nLeftMargin, nCurrentY, New StringFormat())
            nLineCounter += 1
            nStartingPrintPosition += 1
            ' Leaves the loop as soon as the last record is printed, so no empty page follows.
            If nStartingPrintPosition = arList.Count Then
                MorePagesToPrint = False
                Exit While
            End If
        End While
        ' If there are more lines, print another page. 
        If MorePagesToPrint Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If

    End Sub

    ''' <summary>
    ''' Order: silence reader errors, require the password, stop the reader, show the options, then
    ''' compare the saved values with the new ones and apply whatever changed. Reconnecting after
    ''' the dialog restores scanning.
    ''' </summary>
    Private Sub mnuOptions_Click(sender As Object, e As EventArgs) Handles mnuOptions.Click

        Try
            mReaderCanError = False
            Dim passwordAccepted As Boolean
            Dim cancelled As Boolean = False
            ' On a wrong password or cancel, CheckPasswordEntry has already restarted the reader,
            ' so returning here leaves the station scanning.
            passwordAccepted = CheckPasswordEntry(App.Configuration.InstalledResourceCode, cancelled)
            If passwordAccepted = False Then
                Exit Sub
            End If

            DisconnectReader()

            ' At this point passwordAccepted is True, so the first argument is False, and
            ' mRFIDCtrl is Nothing after DisconnectReader.
            Using FormConfig As New FrmOptions(Not passwordAccepted, mRFIDCtrl)
                ' Captured before the dialog so that changed settings can be detected once it
                ' closes.
                Dim oldCoreURL As String = App.Configuration.CoreEndPointName
                Dim OldStationName As String = App.Configuration.StationName
                Dim oldMaxTags As Integer = App.Configuration.Max_Tags_On_Screen

                FormConfig.ShowDialog()

                ' Row 0 is the newest, so trimming removes the oldest rows from the bottom. Going
                ' from 50 to 30 removes index 30 repeatedly until 30 rows remain.
                If oldMaxTags > App.Configuration.Max_Tags_On_Screen Then
                    While dgvTagItems.Rows.Count > App.Configuration.Max_Tags_On_Screen
                        dgvTagItems.Rows.RemoveAt(App.Configuration.Max_Tags_On_Screen)
                    End While
                    dgvScrollBar.Maximum = dgvTagItems.RowCount + 3
                End If

                ' A new endpoint drops the core client; mRFIDCtrl_StatusChange creates a new one,
                ' with the new address, once the reconnected reader reports Idle. Both branches
                ' reconnect the reader.
                If oldCoreURL <> App.Configuration.CoreEndPointName Then
                    DisconnectCoreClient()
                    ConnectReader()

                Else
                    ConnectReader()
                End If
                If OldStationName <> App.Configuration.StationName Then
                    lblStationName.Text = App.Configuration.StationName
                    ' Re-centres the label horizontally after its text changes.
                    lblStationName.Left = Me.Width / 2 - lblStationName.Width / 2
                End If

                If mAntIdToLineNum(ANT1_NAME) <> App.Configuration.Ant1UserId Then
                    mAntIdToLineNum(ANT1_NAME) = App.Configuration.Ant1UserId
                End If
                If mAntIdToLineNum(ANT2_NAME) <> App.Configuration.Ant2UserId Then
                    mAntIdToLineNum(ANT2_NAME) = App.Configuration.Ant2UserId
                End If
                If mAntIdToLineNum(ANT3_NAME) <> App.Configuration.Ant3UserId Then
                    mAntIdToLineNum(ANT3_NAME) = App.Configuration.Ant3UserId
                End If
                If mAntIdToLineNum(ANT4_NAME) <> App.Configuration.Ant4UserId Then
                    mAntIdToLineNum(ANT4_NAME) = App.Configuration.Ant4UserId
                End If

                Select Case App.Configuration.View_Font_Size
                    Case VIEW_SMALL
                        curTagSize = 14
                    Case VIEW_MED
                        curTagSize = 18
                    Case VIEW_LARGE
                        curTagSize = 22
                    Case Else
                        curTagSize = 18
                End Select
                ' Sends the antenna settings to the newly created controller right away instead of
                ' waiting for its connect event.
                ResizeOnSettings()

                ' Only the remove timeout is updated live. Scan-time changes take effect when a
                ' TagManager is next created, at load or on a count reset.
                mTagMgr.Remove_TimeOut = App.Configuration.RescanResetTmr * 1000

            End Using
        Catch optionsEx As Exception
            AppLogger.LogMsg(LogLevel.Exception, "mnuOptions_Click: Exception - {0}", optionsEx)
        End Try

    End Sub

    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Watchdog armed by ConnectReader and by connection drops. If the reader has not reached
    ''' Running when it fires, it stops itself, shows a blocking error, and for a disconnected
    ''' reader also turns the status red and writes an event log entry.
    ''' </summary>
    Private Sub tmrReaderStartupExpire_Tick(sender As Object, e As EventArgs) Handles tmrReaderStartupExpire.Tick

        Try
            If mReaderCanError Then
                If RFIDCtrlState <> LLRPControl.CtrlState.Running Then
                    ' Disabled before the modal dialog, because a Windows Forms timer can still
                    ' tick while the dialog runs its message loop, which would stack dialogs.
                    tmrReaderStartupExpire.Enabled = False
                    AppLogger.LogMsg(LogLevel.Debugging, "Form.OnTimer, timer is off - launching reboot dialog.")

                    BigMessageBox.Show("READER ERROR!" + vbCrLf + vbCrLf +
                                       "Please Restart Your Scanning Station.",
                                       "READER ERROR!", System.Windows.Forms.MessageBoxButtons.OK,
                                       System.Windows.Forms.MessageBoxIcon.Error,
                                       System.Windows.Forms.MessageBoxDefaultButton.Button1,
                                       0)
                    If mRFIDCtrl.IsConnected = False Then
                        lblReaderStatus.Text = String.Format(lblReaderStatus.Tag.ToString, "Reader NOT CONNECTED")
                        lblReaderStatus.BackColor = Color.Red
                        lblReaderStatus.ForeColor = Color.White

                        ' Re-arms once after a lost connection so one more check follows; clearing
                        ' the flag stops later ticks from re-arming again.
                        If ReaderConnectionStatusWasConnected Then
                            tmrReaderStartupExpire.Enabled = True

                            ReaderConnectionStatusWasConnected = False

                            AppLogger.LogMsg(LogLevel.Debugging, "Form.OnTimer. ReaderConnectionStatusWasConnected = {0}",
                                             ReaderConnectionStatusWasConnected.ToString)
                        End If

                        Dim stMsg As String = "Station " + App.Configuration.StationName + " : Reader is disconnected."
                        EventLog.WriteEntry(elog.Source, stMsg, EventLogEntryType.Information, EventLogId.ID_ReaderDisconnected)
                    End If
                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "tmrReaderStartupExpire_Tick: Exception {0}", ex.Message + MESSAGE_SEPARATOR + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the daily reset check on every tick, so the reset lands within one timer interval of
    ''' the configured time.
    ''' </summary>
    Private Sub tmrCountResetCheck_Tick(sender As Object, e As EventArgs) Handles tmrCountResetCheck.Tick
        ResetCountCheck()

    End Sub

    Private Sub tmrAntennaIDReset_Tick(sender As Object, e As EventArgs) Handles tmrAntennaIDReset.Tick
        ' Disabled first, so the warning is shown only once per start.
        tmrAntennaIDReset.Enabled = False
        BigMessageBox.Show("Antenna ID's Must be Set!" + vbCrLf + vbCrLf +
                                   "Your Scanning Station has been left with one or more default line numbers.",
                                   "Antenna ID's Must be Set!", System.Windows.Forms.MessageBoxButtons.OK,
                                   System.Windows.Forms.MessageBoxIcon.Asterisk,
                                   System.Windows.Forms.MessageBoxDefaultButton.Button1,
                                   0)
    End Sub

#End Region
#Region "DataGrid Management"

    ''' <summary>
    ''' The separate scroll bar drives the grid. The guard skips scrolling when the grid reports no
    ''' displayed row, such as when it is empty.
    ''' </summary>
    Private Sub dgvScrollBar_Scroll(c As Object, e As ScrollEventArgs) Handles dgvScrollBar.Scroll

        If dgvTagItems.FirstDisplayedScrollingRowIndex >= 0 Then
            dgvTagItems.FirstDisplayedScrollingRowIndex = e.NewValue
        End If

    End Sub

    ''' <summary>
    ''' Keeps the separate scroll bar in step when the grid scrolls on its own.
    ''' </summary>
    Private Sub dgvTagItems_Scroll(c As Object, e As ScrollEventArgs) Handles dgvTagItems.Scroll

        dgvScrollBar.Value = e.NewValue

    End Sub

#End Region

#Region "Window Configuration"

    ''' <summary>
    ''' Decides whether the saved count carries over. If at least one whole day has passed since the
    ''' stored stamp, the count and all lists are cleared; otherwise the count is restored. Example:
    ''' a stamp at Monday 17:00 keeps the count until Tuesday 16:59 and clears it from Tuesday
    ''' 17:00.
    ''' </summary>
    Protected Sub RestoreWindowState()

        'Restore window state from the App.Configuration Bag

        Dim mNow As Date = Date.Now
        Dim mInterval As Date = App.Configuration.Previous_Time_Interval
        Dim mSpanCheck = mNow - mInterval
        If mSpanCheck.Days >= 1 Then
            numTagsRead = 0
            App.Configuration.Tags_Read_Count = 0
            Me.dgvTagItems.Rows.Clear()
            arList.Clear()
            ts_List.Clear()
            dgvScrollBar.Maximum = Me.dgvTagItems.RowCount + 3
        Else
            numTagsRead = App.Configuration.Tags_Read_Count

        End If

        ' Runs while Previous_Time_Interval still holds the stamp from the last run, so a reset
        ' time that passed while the station was closed is caught here. ResetCountCheck then
        ' overwrites the stamp.
        ResetCountCheck()

        ' lblTagCount.Tag holds the format text with {0} for the count.
        lblTagCount.Text = String.Format(lblTagCount.Tag.ToString, numTagsRead)
        lblTagCount.Left = Me.Width / 2 - lblTagCount.Width / 2

        lblStationName.Text = App.Configuration.StationName
        lblStationName.Left = Me.Width / 2 - lblStationName.Width / 2

        App.Configuration.Write()
    End Sub

    Protected Sub SaveWindowState()

        'Save our current Window State to the App.Configuration Bag

        If Me.WindowState = FormWindowState.Normal Then
            ' When the window is minimized or maximized, RestoreBounds saves the normal-size
            ' bounds instead of the current ones.
            App.Configuration.Bounds = Me.Bounds
        Else
            App.Configuration.Bounds = Me.RestoreBounds
        End If
        App.Configuration.WindowState = Me.WindowState

        App.Configuration.Previous_Time_Interval = Date.Now
        App.Configuration.Write()
    End Sub

#End Region
#Region "Password Checker"

    ''' <summary>
    ''' Hashes the typed password with EncryptStringSHA256 and compares it as text with the stored
    ''' value, returning True only on an exact match. A wrong entry or a cancel restarts the reader;
    ''' a match leaves the reader to the caller. Exceptions are logged and give False. Cancelled is
    ''' set only on cancel and is otherwise left unchanged.
    ''' </summary>
    Protected Function CheckPasswordEntry(EncryptedValidPassword As String, Optional ByRef Cancelled As Boolean = False) As Boolean
        Dim bCheckStatus As Boolean = False
        Try
            Using formPassword As New FrmEnterPassword
                If formPassword.ShowDialog = DialogResult.OK Then
                    If RenleTro.Utility.Security.EncryptStringSHA256(formPassword.Password) = EncryptedValidPassword Then
                        bCheckStatus = True
                    Else
                        MessageBox.Show("Sorry, Incorrect Password.  Try Again.", "Incorrect Password", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        DisconnectReader()
                        ConnectReader()
                    End If
                Else
                    'they don't have the password - just close out. 
                    Cancelled = True
                    DisconnectReader()
                    ConnectReader()
                End If
            End Using

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "CheckPassword: Checking Password Entry CHECK - exception:  {0}", ex)
        End Try

        Return bCheckStatus
    End Function
#End Region
#Region "Tag Reset Logic"
    ''' <summary>
    ''' Times are compared as HH:mm text, which is zero padded on a 24-hour clock, so text order
    ''' matches clock order and Time_Reset_Count must use the same form. The first branch fires when
    ''' the reset time lies between the last stamp and now on the same day. The second branch covers
    ''' a midnight crossing: previous 23:00, now 07:00 and reset 06:00 match it.
    ''' </summary>
    Private Sub ResetCountCheck()

        Dim currentTime As String = (Date.Now.ToString("HH:mm"))
        Dim previousTime As String = (App.Configuration.Previous_Time_Interval.ToString("HH:mm"))
        ' Example: with reset 06:00, previous 05:59 and now 06:00 the count clears. On the next
        ' tick, 06:00 to 06:01 still matches the range, but countWasReset blocks a second clear,
        ' and that call falls to the Else branch.
        If App.Configuration.Time_Reset_Count >= previousTime And
            App.Configuration.Time_Reset_Count <= currentTime And
                countWasReset = False Then
            numTagsRead = 0
            lblTagCount.Text = String.Format(lblTagCount.Tag.ToString, numTagsRead)
            lblTagCount.Left = Me.Width / 2 - lblTagCount.Width / 2
            App.Configuration.Tags_Read_Count = 0
            dgvTagItems.Rows.Clear()
            arList.Clear()
            ts_List.Clear()
            dgvScrollBar.Maximum = Me.dgvTagItems.RowCount + 3
            ' A fresh TagManager discards the tags already seen, so they can be counted again
            ' after the reset.
            mTagMgr = New TagManager(0, (App.Configuration.RescanResetTmr * 1000), (App.Configuration.RFID_ScanTime_Sec * 1000), (App.Configuration.RFID_ScanTime_Sec / 2) * 1000)
            ' countWasReset stays True after a reset so that the next tick does not clear again. The
            ' Else branch releases it.
            countWasReset = True
        ElseIf App.Configuration.Time_Reset_Count <= previousTime And
            App.Configuration.Time_Reset_Count <= currentTime And
                currentTime < previousTime Then
            numTagsRead = 0
            lblTagCount.Text = String.Format(lblTagCount.Tag.ToString, numTagsRead)
            lblTagCount.Left = Me.Width / 2 - lblTagCount.Width / 2
            App.Configuration.Tags_Read_Count = 0
            dgvTagItems.Rows.Clear()
            arList.Clear()
            ts_List.Clear()
            dgvScrollBar.Maximum = Me.dgvTagItems.RowCount + 3
            mTagMgr = New TagManager(0, (App.Configuration.RescanResetTmr * 1000), (App.Configuration.RFID_ScanTime_Sec * 1000), (App.Configuration.RFID_ScanTime_Sec / 2) * 1000)
            countWasReset = True
        Else
            countWasReset = False
        End If

        ' Stamped on every call, so each check compares only the window since the previous call.
        App.Configuration.Previous_Time_Interval = Date.Now
        App.Configuration.Write()

    End Sub
#End Region

#End Region
#Region " Reader Setup and Maintenance "
    ''' <summary>
    ''' Builds a new controller from the configured address and maps three settings to a reader
    ''' mode, search mode and session. Unknown values fall back to AutoSet, Single_Target and
    ''' Session1. It then hooks the three events, starts the controller and arms the watchdog. Each
    ''' caller in this form clears or disconnects the previous controller first.
    ''' </summary>
    Private Sub ConnectReader()

        mRFIDCtrl = New LLRPControl(App.Configuration.Impinj_Reader_Address)
        Dim currentMode As New LLRPControl.RFIDMode
        Select Case App.Configuration.RFID_ReaderMode
            Case RFID_MAXTHROUGHPUT
                currentMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.MaxThroughput
            Case RFID_HYBRIDMODE
                currentMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.HybridMode
            Case RFID_DENSE_READER_M4
                currentMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.DenseReader_M4
            Case RFID_DENSE_READER_M8
                currentMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.DenseReader_M8
            Case RFID_MAXMILLER
                currentMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.MaxMiller
            Case RFID_AutoSet
                currentMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet
            Case RFID_AutoSET_STATIC
                currentMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet_Statid
            Case RFID_AutoSet_Static_Fast
                currentMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet_Static_Fast
            Case RFID_AUTOSET_STATIC_DRM
                currentMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet_Static_DRM
            Case Else
                currentMode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet
        End Select
        Select Case App.Configuration.RFID_SearchMode
            Case RFID_Reader_Selected
                currentMode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Reader_Selected
            Case RFID_Single_Target
                currentMode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Single_Target
            Case RFID_DualTarget
                currentMode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Dual_Target
            Case RFID_Single_Target_with_Suppression
                currentMode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Single_Target_With_Suppression
            Case Else
                currentMode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Single_Target

        End Select
        Select Case App.Configuration.RFID_Session
            Case RFID_SESSION_S0
                currentMode.Session = LLRPControl.RFIDMode.RFIDSession.Session0
            Case RFID_SESSION_S1
                currentMode.Session = LLRPControl.RFIDMode.RFIDSession.Session1
            Case RFID_SESSION_S2
                currentMode.Session = LLRPControl.RFIDMode.RFIDSession.Session2
            Case RFID_SESSION_S3
                currentMode.Session = LLRPControl.RFIDMode.RFIDSession.Session3
            Case Else
                currentMode.Session = LLRPControl.RFIDMode.RFIDSession.Session1
        End Select
        ' Applied before Start so that the reader runs with these values from its first session.
        mRFIDCtrl.SetRFIDConfig(currentMode.ReaderMode, currentMode.Session, currentMode.SearchMode)
        ' Handlers are attached before Start, so status and connection events raised once it
        ' starts reach the form.
        AddHandler mRFIDCtrl.ConnectionStatusChanged, AddressOf mRFIDCtrl_ConnectionStatusChanged
        AddHandler mRFIDCtrl.StatusChange, AddressOf mRFIDCtrl_StatusChange
        AddHandler mRFIDCtrl.TagsObserved, AddressOf mRFIDCtrl_TagsObserved
        mRFIDCtrl.Start()

        ' Reads are enabled here only when the core is already authenticated and its status label
        ' shows CORE_LIVE. Otherwise mCoreClient_AuthenticationChanged enables them after
        ' authentication.
        If isCoreAuthenticated And lblCoreStatus.Text = CORE_LIVE Then
            mRFIDCtrl.EnableRead(LLRPControl.CtrlEventId.EnableRead)
        End If

        ' From here on, the watchdog may report a reader error if Running is not reached in time.
        mReaderCanError = True 'reader CAN error now
        tmrReaderStartupExpire.Enabled = True 'Max time to wait to go to active state

    End Sub
    ''' <summary>
    ''' Unhooks the events first so that shutdown events cannot re-enter the form's handlers, which
    ''' can reconnect. It then waits up to 2 s, sleeps 2.5 s on the calling thread, and forces
    ''' Shutdown if the controller is still running. An exception skips the reset to Nothing and is
    ''' logged.
    ''' </summary>
    Private Sub DisconnectReader()
        Try
            If Not (mRFIDCtrl Is Nothing) Then
                RemoveHandler mRFIDCtrl.ConnectionStatusChanged, AddressOf mRFIDCtrl_ConnectionStatusChanged
                RemoveHandler mRFIDCtrl.StatusChange, AddressOf mRFIDCtrl_StatusChange
                RemoveHandler mRFIDCtrl.TagsObserved, AddressOf mRFIDCtrl_TagsObserved

                mRFIDCtrl.ShutdownWithWait(2000)
                System.Threading.Thread.Sleep(2500)

                If mRFIDCtrl.IsRunning = True Then
                    mRFIDCtrl.Shutdown()
                End If
            End If
            mRFIDCtrl = Nothing
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "  DisconnectReader: Exception {0}", ex.Message + MESSAGE_SEPARATOR + ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Clears and then rewrites the enable flag, transmit power and receive sensitivity for ports 1
    ''' to 4 from the configuration. mRFIDCtrl must be set.
    ''' </summary>
    Private Sub ResizeOnSettings()

        mRFIDCtrl.ClearAntennaConfiguration()

        mRFIDCtrl.SetAntennaConfiguration(1, App.Configuration.Ant1Enabled,
                                           App.Configuration.Ant1TxPower_dBm,
                                           App.Configuration.Ant1RxSens_dBm)
        mRFIDCtrl.SetAntennaConfiguration(2, App.Configuration.Ant2Enabled,
                                           App.Configuration.Ant2TxPower_dBm,
                                           App.Configuration.Ant2RxSens_dBm)
        mRFIDCtrl.SetAntennaConfiguration(3, App.Configuration.Ant3Enabled,
                                           App.Configuration.Ant3TxPower_dBm,
                                           App.Configuration.Ant3RxSens_dBm)
        mRFIDCtrl.SetAntennaConfiguration(4, App.Configuration.Ant4Enabled,
                                           App.Configuration.Ant4TxPower_dBm,
                                           App.Configuration.Ant4RxSens_dBm)


    End Sub

#End Region
#Region " RFID Reader Event Handlers "

    ''' <summary>
    ''' When called off the UI thread, it re-posts itself with the same argument and returns; the
    ''' Else branch does the work on the UI thread. A connect after a drop rebuilds the controller,
    ''' turns the status green, stops the watchdog and reapplies the antennas. A drop turns the
    ''' status red and marks the controller for rebuilding.
    ''' </summary>
    Private Sub mRFIDCtrl_ConnectionStatusChanged(isConnected As Boolean)

        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New LLRPControl.ConnectionStatusChangedDelegate(AddressOf mRFIDCtrl_ConnectionStatusChanged),
                               New Object() {isConnected})
            Else
                mRFIDCtrl_isConnected = isConnected
                AppLogger.LogMsg(LogLevel.Debugging, "mRFIDCtrl_ConnectionStatusChanged.  mRFIDCtrl_isConnected = {0}", mRFIDCtrl_isConnected.ToString)

                If isConnected Then
                    ' isConfig is cleared only after the rebuild, and the old controller's
                    ' handlers are gone, so the new controller's own connect event goes straight
                    ' to the status update.
                    If (Me.isConfig) Then
                        DisconnectReader()
                        ConnectReader()
                        isConfig = False
                    End If
                    lblReaderStatus.Text = String.Format(lblReaderStatus.Tag.ToString, "Reader CONNECTED OK")
                    lblReaderStatus.BackColor = Color.LimeGreen
                    lblReaderStatus.ForeColor = Color.Black


                    tmrReaderStartupExpire.Enabled = False  'Reader seems to connect fine, so stop the timer.

                    ' Antenna settings are sent on every connect, because a new or reconnected
                    ' controller does not carry them over.
                    ResizeOnSettings()
                    ReaderConnectionStatusWasConnected = True

                    Dim stMsg As String = "Station " + App.Configuration.StationName + " : Reader has been connected."
                    EventLog.WriteEntry(elog.Source, stMsg, EventLogEntryType.Information, EventLogId.ID_ReaderConnected)
                Else
                    lblReaderStatus.Text = String.Format(lblReaderStatus.Tag.ToString, "Reader NOT CONNECTED")
                    lblReaderStatus.BackColor = Color.Red
                    lblReaderStatus.ForeColor = Color.White

                    ' Marks the controller to be rebuilt on its next connect event.
                    isConfig = True

                    ' The watchdog is re-armed only on the first drop after a connect.
                    If ReaderConnectionStatusWasConnected Then
                        tmrReaderStartupExpire.Enabled = True
                        ReaderConnectionStatusWasConnected = False

                        AppLogger.LogMsg(LogLevel.Debugging, "mRFIDCtrl_ConnectionStatusChanged. ReaderConnectionStatusWasConnected = {0}",
                                         ReaderConnectionStatusWasConnected.ToString)

                    End If
                    Dim stMsg As String = "Station " + App.Configuration.StationName + " : Reader is disconnected."
                    EventLog.WriteEntry(elog.Source, stMsg, EventLogEntryType.Information, EventLogId.ID_ReaderDisconnected)

                End If

            End If


        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "MfrCtrl_ConnectionStatusChanged: Exception {0}", ex.Message + MESSAGE_SEPARATOR + ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Records the new state. While the reader is not connected it kills windowless processes named
    ''' FULL_PROCESS_NAME, as closing does. When the reader is connected and Idle with no core
    ''' client, it starts the core connection using the reader's activation key.
    ''' </summary>
    Private Sub mRFIDCtrl_StatusChange(MfrCtrl As LLRPControl, newState As LLRPControl.CtrlState)

        Dim ConnectStatus As Boolean

        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New LLRPControl.StatusChangeDelegate(AddressOf mRFIDCtrl_StatusChange),
                               New Object() {MfrCtrl, newState})
            Else
                ' Reads the form's current controller rather than the MfrCtrl argument; the old
                ' controller's events are unhooked during DisconnectReader.
                ConnectStatus = mRFIDCtrl.IsConnected

                RFIDCtrlState = newState

                If Not ConnectStatus Then
                    Dim arrProcess() As Process = Process.GetProcessesByName(FULL_PROCESS_NAME)
                    For Each p As Process In arrProcess

                        If p.MainWindowTitle = "" Then p.Kill()

                    Next


                End If

                If ConnectStatus Then
                    If RFIDCtrlState = LLRPControl.CtrlState.Idle Then
                        ' Only one core client is created. After DisconnectCoreClient sets it to
                        ' Nothing, the next Idle state creates a new client for the current
                        ' endpoint.
                        If mCoreClient Is Nothing Then
                            ConnectToCore(mRFIDCtrl.ActivationKey)
                        End If
                    End If
                End If

                mRFIDCtrl_isConnected = True
            End If


        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "MfrCtrl_StatusChange: Exception {0}", ex.Message + MESSAGE_SEPARATOR + ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' nStep records the stage reached for the current tag, so the catch block can say where
    ''' processing failed. Every read passes through TagManager; only new tags that parse as WNT
    ''' with SeqId 0 or more are shown, counted, persisted and sent to the core.
    ''' </summary>
    Private Sub mRFIDCtrl_TagsObserved(MfrCtrl As Object, listTagActivity As ArrayList)
        Dim nStep As Integer = 0

        Try
            If Me.InvokeRequired Then

                Me.BeginInvoke(New LLRPControl.TagObservedDelegate(AddressOf mRFIDCtrl_TagsObserved),
                               New Object() {MfrCtrl, listTagActivity})

            Else
                Dim tTag As Tag128Shipping = Nothing
                ' Tags are handled only while isCoreAuthenticated is True, which
                ' mCoreClient_AuthenticationChanged sets when the core's last authentication
                ' response carried no error. Reads arriving before that are dropped without being
                ' counted.
                If (listTagActivity.Count > 0) And Me.isCoreAuthenticated Then
                    For Each ota As LLRPControl.TagActivity In listTagActivity

                        nStep = 0

                        Dim subAntLine As String = ""
                        ' Antennas 1 to 4 take their configured line numbers; any other antenna
                        ' number gets DEFAULT_LINE_NUM.
                        Select Case ota.Antenna
                            Case 1
                                subAntLine = Me.mAntIdToLineNum(ANT1_NAME)
                            Case 2
                                subAntLine = Me.mAntIdToLineNum(ANT2_NAME)
                            Case 3
                                subAntLine = Me.mAntIdToLineNum(ANT3_NAME)
                            Case 4
                                subAntLine = Me.mAntIdToLineNum(ANT4_NAME)
                            Case Else
                                subAntLine = DEFAULT_LINE_NUM
                        End Select

                        ' Only the TAG_NEW status continues; any other status from TagManager ends
                        ' processing of this read here.
                        Dim tagStatus As TagManager.TagStatus = mTagMgr.AddTag(ota.EPCTag.GetHexStringFull(), subAntLine)

                        nStep = 1
                        If tagStatus = TagManager.TagStatus.TAG_NEW Then 'Parse the tag and see if we care 

                            tTag = Tag128Shipping.TryConvertTagHexToTag128Shipping(ota.EPCTag.GetHexStringFull())

                            nStep = 2
                            Dim bIsWNT As Boolean = False
                            ' A tag qualifies only when its type is TAG_TYPE_WNT and its SeqId is
                            ' 0 or more.
                            If (tTag.TagType = Tag128Shipping.TAG_TYPE_WNT) Then
                                If tTag.SeqId >= 0 Then
                                    bIsWNT = True
                                End If
                            End If

                            nStep = 3
                            If (bIsWNT) Then
                                Dim Scan_ObsResponse As ScanObservationResponseP2 = Nothing

                                ' The observation uses the local time, the station name, the
                                ' antenna, the Shipping type, the mapped line, 0 and the RSSI as
                                ' text.
                                Dim tagObservation = New Observation(Now, tTag.GetHexStringFull(), App.Configuration.StationName,
                                                              ota.Antenna, Observation.ObservationType.Shipping, subAntLine, 0, ota.RSSI.ToString())
                                ' New rows go in at index 0, so the top row is always the newest.
                                ' The blank columns are filled from the core's response below.
                                dgvTagItems.Rows.Insert(0, tTag.SeqId, "", "", "")
                                ' Fonts are set per cell, so a change of view size affects only
                                ' rows added afterwards.
                                dgvTagItems.Rows(0).Cells(0).Style.Font = New System.Drawing.Font(FONT_NAME, curTagSize, FontStyle.Regular)
                                dgvTagItems.Rows(0).Cells(1).Style.Font = New System.Drawing.Font(FONT_NAME, curTagSize, FontStyle.Regular)
                                dgvTagItems.Rows(0).Cells(2).Style.Font = New System.Drawing.Font(FONT_NAME, curTagSize, FontStyle.Regular)
                                dgvTagItems.Rows(0).Cells(3).Style.Font = New System.Drawing.Font(FONT_NAME, curTagSize, FontStyle.Regular)
                                dgvTagItems.Rows(0).Cells(4).Style.Font = New System.Drawing.Font(FONT_NAME, curTagSize, FontStyle.Regular)

                                ' Each insert adds exactly one row, so removing one keeps the grid
                                ' at the cap. With a cap of 30, the 31st row is removed from index
                                ' 30, which is the oldest.
                                If dgvTagItems.Rows.Count > App.Configuration.Max_Tags_On_Screen Then
                                    dgvTagItems.Rows.RemoveAt(App.Configuration.Max_Tags_On_Screen)
                                End If

                                dgvScrollBar.Maximum = dgvTagItems.RowCount + 3

                                ' The count is raised and persisted before the core call, so a tag
                                ' is counted even if logging it to the core fails.
                                numTagsRead += 1
                                lblTagCount.Text = String.Format(lblTagCount.Tag.ToString, numTagsRead)
                                lblTagCount.Left = Me.Width / 2 - lblTagCount.Width / 2

                                App.Configuration.Tags_Read_Count = numTagsRead
                                App.Configuration.Write()

                                nStep = 4
                                ' The response comes back through the ByRef argument. It is used
                                ' only when the call returns True and a response object was
                                ' actually set.
                                If mCoreClient.LogScanObservationMalfuncJunc(tagObservation, Scan_ObsResponse) Then
                                    If Not (Scan_ObsResponse Is Nothing) Then
                                        nStep = 5
                                        ' Row 0 is still the row inserted above, because nothing
                                        ' else runs on the UI thread between the insert and this
                                        ' point.
                                        Dim rowToAmend As DataGridViewRow = dgvTagItems.Rows.SharedRow(0)

                                        AppLogger.LogMsg(LogLevel.Debugging, "TagsObserved: TAG: " & If(tTag.SeqId <> 0, tTag.SeqId, "no info") &
                                                         " DISPLAY VALUES: SKU  " & If(Scan_ObsResponse.SKU <> Nothing, Scan_ObsResponse.SKU, "no info") &
                                                         " PART  " & If(Scan_ObsResponse.TruckNum <> Nothing, Scan_ObsResponse.TruckNum, "no info") &
                                                         " O-BY  " & If(Scan_ObsResponse.Bay <> Nothing, Scan_ObsResponse.Bay, "no info") &
                                                         " R-UTC  " & If(Scan_ObsResponse.CurrentTime <> Date.MinValue, Scan_ObsResponse.CurrentTime, "no info"))

                                        ' Fields that came back as Nothing leave their cells
                                        ' blank; the time is always written, both to the row and
                                        ' to the last-tag label.
                                        If Scan_ObsResponse.SKU IsNot Nothing Then rowToAmend.Cells(1).Value = Scan_ObsResponse.SKU
                                        If Scan_ObsResponse.TruckNum IsNot Nothing Then rowToAmend.Cells(2).Value = Scan_ObsResponse.TruckNum
                                        If Scan_ObsResponse.Bay IsNot Nothing Then rowToAmend.Cells(3).Value = Scan_ObsResponse.Bay
                                        rowToAmend.Cells(4).Value = Scan_ObsResponse.CurrentTime
                                        lblLastTagInfo.Text = Scan_ObsResponse.CurrentTime
                                    Else
                                        AppLogger.LogMsg(LogLevel.Debugging, "TagsObserved: Call to LogScanObservation did not return a association object")
                                    End If
                                Else
                                    AppLogger.LogMsg(LogLevel.Debugging, "TagsObserved: Call to LogScanObservation returned FALSE")
                                End If

                            End If
                        End If
                    Next
                End If

            End If
        Catch ex As Exception
            Dim aMsg As String = ""
            Dim firstTagRaw As String = "no info"
            ' Captures the first tag's hex for the log only when both the first entry and its EPC
            ' tag are present.
            If listTagActivity(0) IsNot Nothing AndAlso listTagActivity(0).EPCTag IsNot Nothing Then
                firstTagRaw = listTagActivity(0).EPCTag.GetHexStringFull()
            End If

            ' The message reflects the last stage reached. For example, nStep 4 means the core
            ' logging call itself threw, and nStep 0 means the failure happened before or inside
            ' TagManager.AddTag.
            Select Case nStep
                Case 0
                    aMsg = "Station " + App.Configuration.StationName + " : Generic Tag Observer/AddTag Error."
                Case 1
                    aMsg = "Station " + App.Configuration.StationName + " : Error Parsing Tag Contents."
                Case 2
                    aMsg = "Station " + App.Configuration.StationName + " : Error Adding Valid Tag to List."
                Case 3
                    aMsg = "Station " + App.Configuration.StationName + " : Error Calling LogScanObservation Method."
                Case 4
                    aMsg = "Station " + App.Configuration.StationName + " : Error Completing Call to Core"
                Case 5
                    aMsg = "Station " + App.Configuration.StationName + " : Error Adding Tag to List"

            End Select

            ' With MsgToggle on, each failure also shows a blocking dialog; otherwise it is only
            ' logged.
            If App.Configuration.MsgToggle = True Then
                BigMessageBox.Show(aMsg,
                                       "Tag Entry Error.", System.Windows.Forms.MessageBoxButtons.OK,
                                       System.Windows.Forms.MessageBoxIcon.Warning,
                                       System.Windows.Forms.MessageBoxDefaultButton.Button1,
                                       0)

            End If

            AppLogger.LogMsg(LogLevel.Exception, "Tag Processing Exception: Information Lost. EX: {0} , STEP: {1}, FirstTagRaw: {2}", ex, aMsg, firstTagRaw)


        End Try
    End Sub
#End Region

#Region " Core Connects "

    ''' <summary>
    ''' Shuts down any existing client with a 500 ms pause, then creates a client for the configured
    ''' endpoint and activation key, hooks its events and starts it. The outcome arrives later
    ''' through mCoreClient_AuthenticationChanged.
    ''' </summary>
    Private Sub ConnectToCore(activationKey As String)

        Try

            If Not (mCoreClient Is Nothing) Then
                mCoreClient.Shutdown()
                System.Threading.Thread.Sleep(500)
                mCoreClient = Nothing
            End If

            mCoreClient = New CoreClientControl(App.Configuration.CoreEndPointName, activationKey)


            AddHandler mCoreClient.ConnectionStatusChanged, AddressOf mCoreClient_ConnectionStatusChanged
            AddHandler mCoreClient.AuthenticationChanged, AddressOf mCoreClient_AuthenticationChanged

            mCoreClient.Start()


        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "ConnectCore: Exception: {0}", ex.Message + MESSAGE_SEPARATOR + ex.ToString())
        End Try
    End Sub


    ''' <summary>
    ''' Unhooks first so that events raised during shutdown do not change the labels or
    ''' isCoreAuthenticated. It then waits up to 2 s, sleeps 2.5 s on the calling thread and calls
    ''' Shutdown. The status always ends red, even when there was no client.
    ''' </summary>
    Private Sub DisconnectCoreClient()

        Try

            If Not (mCoreClient Is Nothing) Then
                RemoveHandler mCoreClient.ConnectionStatusChanged, AddressOf mCoreClient_ConnectionStatusChanged
                RemoveHandler mCoreClient.AuthenticationChanged, AddressOf mCoreClient_AuthenticationChanged


                mCoreClient.ShutdownWithWait(2000)
                System.Threading.Thread.Sleep(2500)
                mCoreClient.Shutdown()
            End If

            mCoreClient = Nothing

            lblCoreStatus.Text = String.Format(lblCoreStatus.Tag.ToString, "Reader NOT CONNECTED")
            lblCoreStatus.BackColor = Color.Red
            lblCoreStatus.ForeColor = Color.White
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "DisconnectCoreClient: Exception: {0}", ex.Message + MESSAGE_SEPARATOR + ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' A Nothing response is replaced with a NoResponse object so that the fields below can be
    ''' read. The log line is written before the not-connected note is appended, so that note does
    ''' not appear in it. Authentication succeeds when IsError is False. Success enables reads on
    ''' the current reader controller; failure shows the red status. Each outcome is written to the
    ''' event log.
    ''' </summary>
    Private Sub mCoreClient_AuthenticationChanged(c As Object, e As CoreAuthResponse)

        Try
            If Me.InvokeRequired Then

                Me.BeginInvoke(New CoreClientControl.AuthenticationChangedDelegate(AddressOf mCoreClient_AuthenticationChanged), New Object() {c, e})
            Else

                If e Is Nothing Then 'This situation has raised questions
                    e = New CoreAuthResponse(ErrorCode.NoResponse, "ALERT: Core Client Authentication didn't contain a response object. No problem.")
                End If

                AppLogger.LogMsg(LogLevel.Debugging, "AuthenticationChanged.  AuthOp: IsAuthenticated = {0}",
                                 e.ErrMsg.ToString)

                If Not isCoreConnected Then
                    e.ErrMsg += "  IS_AUTHED is entered from PREVIOUS CORE TEST."
                End If

                isCoreAuthenticated = Not e.IsError

                If isCoreAuthenticated Then
                    lblCoreStatus.Text = String.Format(lblCoreStatus.Tag.ToString, "Reader CONNECTED OK")
                    lblCoreStatus.BackColor = Color.LimeGreen
                    lblCoreStatus.ForeColor = Color.Black
                    ' This is the point at which reads start when ConnectReader ran before
                    ' authentication completed.
                    mRFIDCtrl.EnableRead(LLRPControl.CtrlEventId.EnableRead)

                    Dim stMsg As String = "Station " + App.Configuration.StationName + " : Reader has been connected."

                    EventLog.WriteEntry(elog.Source, stMsg, EventLogEntryType.Information, EventLogId.ID_CoreConnected)
                Else
                    lblCoreStatus.Text = String.Format(lblCoreStatus.Tag.ToString, "Reader NOT CONNECTED")
                    lblCoreStatus.BackColor = Color.Red
                    lblCoreStatus.ForeColor = Color.White
                    Dim stMsg As String = "Station " + App.Configuration.StationName + " : Reader is disconnected."

                    EventLog.WriteEntry(elog.Source, stMsg, EventLogEntryType.Information, EventLogId.ID_CoreDisconnected)
                End If
            End If

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "mCoreClient_AuthenticationChanged: Exception {0}", ex.Message + MESSAGE_SEPARATOR + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Re-posts itself to the UI thread the same way as the other event handlers before recording
    ''' the flag.
    ''' </summary>
    Private Sub mCoreClient_ConnectionStatusChanged(c As Object, e As Boolean)

        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New CoreClientControl.ConnectionStatusChangedDelegate(AddressOf mCoreClient_ConnectionStatusChanged),
                               New Object() {c, e})
            Else
                AppLogger.LogMsg(LogLevel.Debugging, "mCoreClient_ConnectionStatusChanged.  IsConnected = {0}", e.ToString)

                ' In this form, isCoreConnected only affects the note appended to the message in
                ' mCoreClient_AuthenticationChanged.
                isCoreConnected = e
            End If

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "ConnectionStatusChanged: Exception: {0}", ex.Message + MESSAGE_SEPARATOR + ex.ToString)
        End Try

    End Sub
#End Region

End Class
