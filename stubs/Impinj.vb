' Stand-in for the maker's RenleTro.RFID.Impinj library (LLRPControl, TagManager). No reader device
' runs here: LLRPControl talks a plain text protocol over TCP to any server on this machine, one
' line a message. The reader's first line is its activation key; every later line is one tag read,
' "<antenna> <rssi> <epc hex> [<tid hex>]". `nc -lk 127.0.0.1 5084` is such a reader.
Imports RenleTro.RFID.EPCglobal

Namespace RenleTro.RFID.Impinj
    Public Class LLRPControl
        Public Enum CtrlState
            Idle
            Running
        End Enum

        Public Enum CtrlEventId
            EnableRead
        End Enum

        Public Class RFIDMode
            Public Enum RFIDModeIdentifier
                MaxThroughput
                HybridMode
                DenseReader_M4
                DenseReader_M8
                MaxMiller
                AutoSet
                AutoSet_Statid
                AutoSet_Static_Fast
                AutoSet_Static_DRM
            End Enum

            Public Enum RFIDSearchMode
                Reader_Selected
                Single_Target
                Dual_Target
                Single_Target_With_Suppression
            End Enum

            Public Enum RFIDSession
                Session0
                Session1
                Session2
                Session3
            End Enum

            Public Property ReaderMode As RFIDModeIdentifier
            Public Property SearchMode As RFIDSearchMode
            Public Property Session As RFIDSession
        End Class

        ''' <summary>One tag read.</summary>
        Public Class TagActivity
            Private ReadOnly mTidHex As String

            Public Sub New(epc As EPCTag, antenna As Integer, rssi As Double, tidHex As String)
                Me.EPCTag = epc
                Me.Antenna = antenna
                Me.RSSI = rssi
                mTidHex = tidHex
            End Sub

            Public ReadOnly Property EPCTag As EPCTag
            Public ReadOnly Property Antenna As Integer
            Public ReadOnly Property RSSI As Double

            Public Function SerializedTIDString() As String
                Return mTidHex
            End Function
        End Class

        Public Delegate Sub ConnectionStatusChangedDelegate(isConnected As Boolean)
        Public Delegate Sub StatusChangeDelegate(ctrl As LLRPControl, state As CtrlState)
        Public Delegate Sub TagObservedDelegate(ctrl As Object, tagActivities As ArrayList)

        Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
        Public Event StatusChange As StatusChangeDelegate
        Public Event TagsObserved As TagObservedDelegate

        Private ReadOnly mHost As String
        Private ReadOnly mPort As Integer = 5084
        Private ReadOnly mMode As New RFIDMode
        Private ReadOnly mAntennaEnabled As New Dictionary(Of Integer, Boolean)
        Private ReadOnly mLock As New Object
        Private mClient As Net.Sockets.TcpClient
        Private mThread As Threading.Thread
        Private mConnected As Boolean
        Private mState As CtrlState = CtrlState.Idle
        Private mReadEnabled As Boolean
        Private mShutdown As Boolean

        ''' <summary>The address is a host or host:port; the port is 5084 when none is given.</summary>
        Public Sub New(address As String)
            Dim parts As String() = address.Split(":"c)
            mHost = parts(0)
            If parts.Length > 1 Then mPort = Integer.Parse(parts(1))
        End Sub

        Public ReadOnly Property ActivationKey As String = ""

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return mConnected
            End Get
        End Property

        Public ReadOnly Property IsRunning As Boolean
            Get
                Return mConnected AndAlso mState = CtrlState.Running
            End Get
        End Property

        ''' <summary>
        ''' This stub only stores the reader mode, session and search mode in mMode, and nothing
        ''' here reads them, so they do not change which reads arrive or how often. On a real LLRP
        ''' reader these settings shape how the tag inventory runs.
        ''' </summary>
        Public Sub SetRFIDConfig(readerMode As RFIDMode.RFIDModeIdentifier, session As RFIDMode.RFIDSession, searchMode As RFIDMode.RFIDSearchMode)
            mMode.ReaderMode = readerMode
            mMode.Session = session
            mMode.SearchMode = searchMode
        End Sub

        Public Sub ClearAntennaConfiguration()
            SyncLock mLock
                mAntennaEnabled.Clear()
            End SyncLock
        End Sub

        ''' <summary>
        ''' This stub keeps only the enabled flag and ignores the transmit power and receive
        ''' sensitivity arguments. An LLRP reader applies both per antenna, which changes how far
        ''' away and how faint a tag it can read.
        ''' </summary>
        Public Sub SetAntennaConfiguration(antenna As Integer, enabled As Boolean, txPower_dBm As Double, rxSensitivity_dBm As Integer)
            SyncLock mLock
                mAntennaEnabled(antenna) = enabled
            End SyncLock
        End Sub

        ''' <summary>Connects on a thread of its own; the outcome comes as ConnectionStatusChanged.</summary>
        Public Sub Start()
            mThread = New Threading.Thread(AddressOf Run) With {.IsBackground = True}
            mThread.Start()
        End Sub

        ''' <summary>Reads are delivered from now on, or from the moment the reader is connected.</summary>
        Public Sub EnableRead(eventId As CtrlEventId)
            mReadEnabled = True
            EnterRunning()
        End Sub

        Public Sub Shutdown()
            mShutdown = True
            mConnected = False
            If mClient IsNot Nothing Then mClient.Close()
        End Sub

        Public Sub ShutdownWithWait(milliseconds As Integer)
            Shutdown()
            If mThread IsNot Nothing Then mThread.Join(milliseconds)
        End Sub

        Private Sub EnterRunning()
            SyncLock mLock
                If Not mReadEnabled OrElse Not mConnected OrElse mShutdown OrElse mState = CtrlState.Running Then Return
                mState = CtrlState.Running
            End SyncLock
            RaiseEvent StatusChange(Me, CtrlState.Running)
        End Sub

        Private Sub Run()
            Try
                mClient = New Net.Sockets.TcpClient()
                mClient.Connect(mHost, mPort)
                Dim reader As New StreamReader(mClient.GetStream(), Text.Encoding.ASCII)
                Dim key As String = reader.ReadLine()
                If key Is Nothing Or mShutdown Then Throw New IOException("The reader closed the connection.")
                _ActivationKey = key.Trim()
                mConnected = True
                RaiseEvent ConnectionStatusChanged(True)
                RaiseEvent StatusChange(Me, CtrlState.Idle)
                EnterRunning()
                Dim line As String = reader.ReadLine()
                While line IsNot Nothing And Not mShutdown
                    Dim activity As TagActivity = ParseRead(line)
                    If activity IsNot Nothing AndAlso IsRunning AndAlso IsAntennaEnabled(activity.Antenna) Then
                        RaiseEvent TagsObserved(Me, New ArrayList From {activity})
                    End If
                    line = reader.ReadLine()
                End While
            Catch ex As Exception
            End Try
            mConnected = False
            mState = CtrlState.Idle
            If mClient IsNot Nothing Then mClient.Close()
            If Not mShutdown Then RaiseEvent ConnectionStatusChanged(False)
        End Sub

        Private Function IsAntennaEnabled(antenna As Integer) As Boolean
            SyncLock mLock
                Dim enabled As Boolean
                Return mAntennaEnabled.TryGetValue(antenna, enabled) AndAlso enabled
            End SyncLock
        End Function

        ''' <summary>"antenna rssi epc [tid]"; Nothing for a line that is not a read.</summary>
        Private Shared Function ParseRead(line As String) As TagActivity
            Dim fields As String() = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            Dim antenna As Integer
            Dim rssi As Double
            If fields.Length < 3 OrElse Not Integer.TryParse(fields(0), antenna) OrElse
                Not Double.TryParse(fields(1), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, rssi) Then Return Nothing
            Return New TagActivity(New EPCTag(fields(2)), antenna, rssi, If(fields.Length > 3, fields(3).ToUpperInvariant(), ""))
        End Function
    End Class

    ''' <summary>Tells a new tag from a repeat read: a tag is new when it was not added within the
    ''' last Remove_TimeOut milliseconds.</summary>
    Public Class TagManager
        Public Enum TagStatus
            TAG_NEW
            TAG_REPEAT
        End Enum

        Private ReadOnly mLastAdded As New Dictionary(Of String, Date)

        ''' <summary>Of the scan timings this stand-in uses the removal time-out only.</summary>
        Public Sub New(tagCount As Integer, removeTimeOut As Integer, scanTime As Integer, halfScanTime As Integer)
            Remove_TimeOut = removeTimeOut
        End Sub

        Public Property Remove_TimeOut As Integer

        Public Function AddTag(epcHex As String, line As String) As TagStatus
            SyncLock mLastAdded
                Dim now As Date = Date.Now
                Dim last As Date
                Dim isNew As Boolean = Not mLastAdded.TryGetValue(epcHex, last) OrElse (now - last).TotalMilliseconds >= Remove_TimeOut
                mLastAdded(epcHex) = now
                Return If(isNew, TagStatus.TAG_NEW, TagStatus.TAG_REPEAT)
            End SyncLock
        End Function
    End Class
End Namespace
