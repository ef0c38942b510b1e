' Stand-in for the client of the maker's core service (RenleTro.CabineTrack.Syritec.Core). The core
' server is not rebuilt: its data is one file per endpoint in the program's application data
' folder, "<endPointName>.csv", one line a tag: "<epc hex>,<SKU>,<truck number>,<bay>".
Imports RenleTro.Logger

Namespace RenleTro.CabineTrack.Syritec.Core
    Public Enum ErrorCode
        None = 0
        NotConnected = 1
        NoActivationKey = 2
        NoResponse = 255
    End Enum

    Public Class CoreAuthResponse
        Private ReadOnly mCode As ErrorCode

        Public Sub New(code As ErrorCode, message As String)
            mCode = code
            ErrMsg = message
        End Sub

        Public Property ErrMsg As String

        Public ReadOnly Property IsError As Boolean
            Get
                Return mCode <> ErrorCode.None
            End Get
        End Property
    End Class

    Public Class Observation
        Public Enum ObservationType
            Shipping
        End Enum

        Friend ReadOnly TagHex As String
        Private ReadOnly mText As String

        Public Sub New(time As Date, tagHex As String, stationName As String, antenna As Integer, type As ObservationType,
                       line As String, quantity As Integer, rssi As String)
            Me.TagHex = tagHex
            mText = String.Format("{0:yyyy-MM-dd HH:mm:ss} {1} station={2} antenna={3} type={4} line={5} quantity={6} rssi={7}",
                                  time, tagHex, stationName, antenna, type, line, quantity, rssi)
        End Sub

        Public Overrides Function ToString() As String
            Return mText
        End Function
    End Class

    Public Class ScanObservationResponseP2
        Public Property SKU As String
        Public Property TruckNum As String
        Public Property Bay As String
        Public Property CurrentTime As Date
    End Class

    Public Class CoreClientControl
        Public Delegate Sub AuthenticationChangedDelegate(sender As Object, response As CoreAuthResponse)
        Public Delegate Sub ConnectionStatusChangedDelegate(sender As Object, isConnected As Boolean)

        Public Event AuthenticationChanged As AuthenticationChangedDelegate
        Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate

        Private ReadOnly mDataFile As String
        Private ReadOnly mActivationKey As String
        Private mThread As Threading.Thread
        Private mAuthenticated As Boolean
        Private mShutdown As Boolean

        Public Sub New(endPointName As String, activationKey As String)
            mDataFile = Path.Combine(Support.PathHelpers.GetAppDataPath(), endPointName & ".csv")
            mActivationKey = activationKey
        End Sub

        ''' <summary>Connects and authenticates on a thread of its own; the outcome comes as events.</summary>
        Public Sub Start()
            mThread = New Threading.Thread(AddressOf Run) With {.IsBackground = True}
            mThread.Start()
        End Sub

        Private Sub Run()
            Dim connected As Boolean = File.Exists(mDataFile)
            If mShutdown Then Return
            RaiseEvent ConnectionStatusChanged(Me, connected)
            Dim response As CoreAuthResponse
            If Not connected Then
                response = New CoreAuthResponse(ErrorCode.NotConnected, "Core endpoint data not found: " & mDataFile)
            ElseIf String.IsNullOrEmpty(mActivationKey) Then
                response = New CoreAuthResponse(ErrorCode.NoActivationKey, "No activation key.")
            Else
                response = New CoreAuthResponse(ErrorCode.None, "Authenticated.")
            End If
            mAuthenticated = Not response.IsError
            If Not mShutdown Then RaiseEvent AuthenticationChanged(Me, response)
        End Sub

        ''' <summary>False when not authenticated; else the tag's line of the endpoint's file.</summary>
        Public Function LogScanObservationMalfuncJunc(observation As Observation, ByRef response As ScanObservationResponseP2) As Boolean
            If Not mAuthenticated Then Return False
            AppLogger.LogMsg(LogLevel.Information, "Observation: {0}", observation)
            response = New ScanObservationResponseP2 With {.CurrentTime = Date.Now}
            For Each line As String In File.ReadAllLines(mDataFile)
                Dim fields As String() = line.Split(","c)
                If fields.Length >= 4 AndAlso String.Equals(fields(0).Trim(), observation.TagHex, StringComparison.OrdinalIgnoreCase) Then
                    response.SKU = fields(1).Trim()
                    response.TruckNum = fields(2).Trim()
                    response.Bay = fields(3).Trim()
                    Exit For
                End If
            Next
            Return True
        End Function

        Public Sub Shutdown()
            mShutdown = True
            mAuthenticated = False
        End Sub

        Public Sub ShutdownWithWait(milliseconds As Integer)
            Shutdown()
            If mThread IsNot Nothing Then mThread.Join(milliseconds)
        End Sub
    End Class
End Namespace
