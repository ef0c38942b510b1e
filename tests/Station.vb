''' <summary>
''' Test helpers: the station's settings on this machine, a reader on loopback, a message pump
''' for the forms and answers to their modal dialogs.
''' </summary>
Friend Module Station
    ''' <summary>A WNT tag (type &amp;H57) with SeqId 1, which the core's data knows.</summary>
    Friend Const KNOWN_TAG As String = "57000000000000000000000000000001"
    ''' <summary>The SHA-256 of the test password "station-admin-test".</summary>
    Friend Const PASSWORD_HASH As String = "f4bd3f27f2f33821d2b76f73c1f05edffa04108640d439da17513293463e547f"

    Friend Function WntTag(seqId As Integer) As String
        Return "57" & New String("0"c, 22) & seqId.ToString("X8")
    End Function

    ''' <summary>Writes the settings (reader at the address, antenna ids set) and the core's data,
    ''' then starts FrmMain as Sub Main does.</summary>
    Friend Function StartStation(readerAddress As String, Optional configure As Action(Of AppConfig) = Nothing) As FrmMain
        With App.Configuration
            .Impinj_Reader_Address = readerAddress
            .StationName = "Dock 4"
            .InstalledResourceCode = PASSWORD_HASH
            .Ant1UserId = "L1" : .Ant2UserId = "L2" : .Ant3UserId = "L3" : .Ant4UserId = "L4"
            .Ant1Enabled = True : .Ant2Enabled = True : .Ant3Enabled = True : .Ant4Enabled = True
            .Max_Tags_On_Screen = 10
            .RescanResetTmr = 30
        End With
        If configure IsNot Nothing Then configure(App.Configuration)
        App.Configuration.Write()
        File.WriteAllText(Path.Combine(Support.PathHelpers.GetAppDataPath(), App.Configuration.CoreEndPointName & ".csv"),
                          KNOWN_TAG & ",SKU-1001,Truck 12,Bay 3" & vbLf)
        Dim form As New FrmMain()
        form.Show()
        Return form
    End Function

    ''' <summary>Starts the station on the reader and waits until the core has authenticated.</summary>
    Friend Function StartScanning(reader As FakeReader, Optional configure As Action(Of AppConfig) = Nothing) As FrmMain
        Dim form As FrmMain = StartStation("127.0.0.1:" & reader.Port, configure)
        Assert.True(WaitFor(Function() form.lblCoreStatus.BackColor = Color.LimeGreen), "the core did not authenticate")
        Return form
    End Function

    Friend Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 15) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        While Not condition()
            If Date.Now > deadline Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return True
    End Function

    Friend Sub Pump(seconds As Double)
        WaitFor(Function() False, CInt(Math.Ceiling(seconds)))
    End Sub

    ''' <summary>Acts once on the first open form that matches, as soon as it shows (modal dialogs too).</summary>
    Friend Sub WhenShown(matches As Func(Of Form, Boolean), act As Action(Of Form))
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.Visible AndAlso matches(f) Then
                                           timer.Stop()
                                           act(f)
                                           Return
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    Friend Sub EnterPassword(password As String)
        WhenShown(Function(f) TypeOf f Is FrmEnterPassword,
                  Sub(f)
                      DirectCast(f, FrmEnterPassword).txtPassword.Text = password
                      DirectCast(f, FrmEnterPassword).btnOK.PerformClick()
                  End Sub)
    End Sub

    Friend Function LogText() As String
        Return File.ReadAllText(Path.Combine(Support.PathHelpers.GetAppDataPath(), "MalfunctionJunction.log"))
    End Function

    Friend Function Cells(form As FrmMain, row As Integer) As String
        Dim values As New List(Of String)
        For Each cell As DataGridViewCell In form.dgvTagItems.Rows(row).Cells
            values.Add(Convert.ToString(cell.Value))
        Next
        Return String.Join("|", values)
    End Function
End Module

''' <summary>A reader on loopback: each connection gets the key line, then the lines sent.</summary>
Friend Class FakeReader
    Implements IDisposable

    Private ReadOnly mListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
    Private mWriter As StreamWriter
    Private ReadOnly mClients As New List(Of Net.Sockets.TcpClient)

    Public Sub New(Optional key As String = "KEY-1")
        mListener.Start()
        Dim accept As New Threading.Thread(
            Sub()
                Try
                    While True
                        Dim client As Net.Sockets.TcpClient = mListener.AcceptTcpClient()
                        Dim writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True, .NewLine = vbLf}
                        writer.WriteLine(key)
                        mWriter = writer
                        SyncLock mClients
                            mClients.Add(client)
                        End SyncLock
                    End While
                Catch ex As Exception
                End Try
            End Sub) With {.IsBackground = True}
        accept.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return DirectCast(mListener.LocalEndpoint, Net.IPEndPoint).Port
        End Get
    End Property

    ''' <summary>How many connections the station has opened.</summary>
    Public ReadOnly Property Connections As Integer
        Get
            SyncLock mClients
                Return mClients.Count
            End SyncLock
        End Get
    End Property

    ''' <summary>True once the station has closed its connection number index (0 is the first).</summary>
    Public Function ClosedByStation(index As Integer) As Boolean
        SyncLock mClients
            Dim socket As Net.Sockets.Socket = mClients(index).Client
            Return socket.Poll(0, Net.Sockets.SelectMode.SelectRead) AndAlso socket.Available = 0
        End SyncLock
    End Function

    Public Sub Send(ParamArray lines As String())
        For Each line As String In lines
            mWriter.WriteLine(line)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mListener.Stop()
    End Sub
End Class
