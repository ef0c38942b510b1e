''' <summary>
''' The constants FrmMain uses. Each RFID_* and VIEW_* value is the string AppConfig stores for
''' that choice.
''' </summary>
Public Module Constants
    Public Const FONT_NAME As String = "Segoe UI"

    ' Keys of FrmMain's antenna-to-line table.
    Public Const ANT1_NAME As String = "Ant1"
    Public Const ANT2_NAME As String = "Ant2"
    Public Const ANT3_NAME As String = "Ant3"
    Public Const ANT4_NAME As String = "Ant4"

    Public Const VIEW_SMALL As String = "Small"
    Public Const VIEW_MED As String = "Medium"
    Public Const VIEW_LARGE As String = "Large"

    ' The antenna id a fresh AppConfig holds.
    Public Const DEFAULT_LINE_NUM As String = ""
    ' This program's own process name.
    Public Const FULL_PROCESS_NAME As String = "SyritecMalfunctionJunction"
    Public Const MESSAGE_SEPARATOR As String = " | "
    ' The text lblCoreStatus shows once the core has authenticated.
    Public Const CORE_LIVE As String = "Reader CONNECTED OK"

    ' The report's line: EPC, TID and time of a read, under its header.
    Public Const SCAN_FORMAT_STRING As String = "{0,-34} {1,-26} {2:yyyy-MM-dd HH:mm:ss}"
    Public Const CONST_SCAN_HEADER_ROW As String = "EPC                                TID                        Time"

    ' Reader modes
    Public Const RFID_MAXTHROUGHPUT As String = "MaxThroughput"
    Public Const RFID_HYBRIDMODE As String = "HybridMode"
    Public Const RFID_DENSE_READER_M4 As String = "DenseReader_M4"
    Public Const RFID_DENSE_READER_M8 As String = "DenseReader_M8"
    Public Const RFID_MAXMILLER As String = "MaxMiller"
    Public Const RFID_AutoSet As String = "AutoSet"
    Public Const RFID_AutoSET_STATIC As String = "AutoSet_Static"
    Public Const RFID_AutoSet_Static_Fast As String = "AutoSet_Static_Fast"
    Public Const RFID_AUTOSET_STATIC_DRM As String = "AutoSet_Static_DRM"

    ' Search modes
    Public Const RFID_Reader_Selected As String = "Reader_Selected"
    Public Const RFID_Single_Target As String = "Single_Target"
    Public Const RFID_DualTarget As String = "Dual_Target"
    Public Const RFID_Single_Target_with_Suppression As String = "Single_Target_With_Suppression"

    ' Sessions
    Public Const RFID_SESSION_S0 As String = "Session0"
    Public Const RFID_SESSION_S1 As String = "Session1"
    Public Const RFID_SESSION_S2 As String = "Session2"
    Public Const RFID_SESSION_S3 As String = "Session3"

    ''' <summary>Event ids of the station's event log entries.</summary>
    Public Enum EventLogId
        ID_ReaderConnected = 1
        ID_ReaderDisconnected = 2
        ID_CoreConnected = 3
        ID_CoreDisconnected = 4
    End Enum
End Module
