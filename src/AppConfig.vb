Option Explicit On
Option Strict On
Imports Westwind.Utilities
Imports Westwind.Utilities.Configuration
Imports Support

''' <summary>
''' The Original constants are the only source of defaults. Editing one changes what every fresh
''' instance starts with, but not values already held in an instance.
''' </summary>
Public Class AppConfig
    Inherits AppConfiguration
    ''' <summary>
    ''' This name is also the settings file name (the name plus ".xml"). Changing it makes the
    ''' program look for a different file, and values saved under the old name are no longer read.
    ''' </summary>
    Friend Const AppNamespaceName As String = "CabineTrack.Syritec.MalfunctionJunction"

    ''' <summary>
    ''' Rectangle is a structure and cannot be a Const, hence ReadOnly. The all-zero rectangle is
    ''' location 0,0 with zero width and height.
    ''' </summary>
    Private ReadOnly OriginalBounds As Rectangle = New Rectangle(0, 0, 0, 0)
    Private Const OriginalState As FormWindowState = FormWindowState.Normal
    Private Const OriginalVerboseLoggingEnabled As Boolean = False
    Private Const OriginalInstalledResourceCode As String = "INSTALLED_RESOURCE_CODE_PLACEHOLDER"
    Private Const OriginalPortalObservationsPurgeDays As Integer = 180
    Private Const OriginalObservationLogPurgeDays As Integer = 180

    Private Const OriginalCoreEndPointName As String = "netTcp_CoreMain"       'The WCF Core endpoint as named in the Host.exe.config file (.NET Framework)
    Private Const OriginalStationName As String = "Malfunction Junction"       'The display name that appears as the form caption
    Private Const OriginalPrinterIPAddress As String = "172.16.0.2"    'The IP address that the label printer is plugged into via an Ethernet cable
    Private Const OriginalMessageTimeOut_Seconds As Integer = 10    'The duration that modeless message boxes can remain open on screen (in seconds)

    '================================================================================
    '   ****** RFID PROPERTIES ST ******
    '================================================================================

    '--------------------------------------------------------------------------------
    '   Unique RFID codes for a particular Product Line
    '--------------------------------------------------------------------------------

    Private Const OriginalPlantCode As String = "Oklahoma City"
    Private Const OriginalPlantValue As Integer = 1
    Private Const OriginalLineCode As String = "Recode"
    Private Const OriginalLineValue As Integer = 5
    Private Const OriginalSKUCode As String = ""
    Private Const OriginalGTINValue As Long = 0

    '--------------------------------------------------------------------------------
    '   End of unique RFID codes.
    '--------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------
    '   IP address of our reader. They are all the same
    '   To find the code on each reader go to the Impinj webpage on the reader
    '   Make sure you look for the Ethernet under the Network Interface you are 
    '   using
    '
    '--------------------------------------------------------------------------------
    Private Const OriginalImpinj_Reader_Address As String = "172.16.0.2"
    '--------------------------------------------------------------------------------
    '   Properties used to set the ReaderMode and SearchMode. Last two are HEX 
    '   codes.
    '--------------------------------------------------------------------------------
    Private Const OriginalRFID_ReaderMode As String = "AutoSet"  '"Mode Auto-Set Static" finds max reads and displays more when involved
    Private Const OriginalRFID_SearchMode As String = "Dual_Target" '"Mode Auto-Set Static" finds max reads and displays more when involved
    Private Const OriginalRFID_Session As String = "Session1" '"Mode Auto-Set Static" finds max reads and displays more when involved
    Private Const OriginalRFID_ROSpecTriggerDuration As Integer = 10

    '--------------------------------------------------------------------------------
    '   Values for the scanning list view display to buffer when the reader might 
    '   be going haywire 
    '--------------------------------------------------------------------------------
    Private Const OriginalTime_Reset_Count As String = "000"
    Private Const OriginalTags_Read_Count As Integer = 0
    ''' <summary>
    ''' A Date literal with only a time has the date part of the first day of year 1, so this is
    ''' noon on that day, not noon today.
    ''' </summary>
    Private Const OriginalPrevious_Time_Interval As Date = #12:00:00 PM#  'Dont change
    Private Const OriginalMsg_Warning_Interval As Integer = 5   'Inverval to display warning and reset reader
    Private Const OriginalMax_Tags_On_Screen As Integer = 10    'Max qty of tags before we start cropping
    Private Const OriginalView_Font_Size As String = "Medium"   'Font size to display tag num


    '--------------------------------------------------------------------------------
    '   Values used for the maximum power and amplification for each antenna
    '--------------------------------------------------------------------------------
    Private Const OriginalAntTxPower_dBm As Double = 22.0
    ''' <summary>
    ''' Transmit power is a Double so it can hold fractional dBm such as 22.5. Receive sensitivity
    ''' is an Integer and holds whole dBm only, negative as in -70.
    ''' </summary>
    Private Const OriginalAntRxSens_dBm As Integer = -70

    '--------------------------------------------------------------------------------
    '   Values used to set the timing of how long items sit in list (ms)
    '--------------------------------------------------------------------------------
    Private Const OriginalTagRemoveFromList As Integer = 300
    Private Const OriginalDuplicateTagRead As Integer = 300
    Private Const OriginalRFID_ScanTime_Sec As Integer = 300
    Private Const OriginalRescanResetTmr As Integer = 30
    Private Const OriginalShiftReset_Time As String = "12:00"
    Private Const OriginalWriteTimeOut_sec As Integer = 60
    Private Const OriginalMsgToggle As Boolean = False
    Private Const OriginalOverrideProduct As Boolean = False
    '--------------------------------------------------------------------------------
    '   End of RFID CONNFIG Properties
    '--------------------------------------------------------------------------------
    '
    '================================================================================
    '   ****** RFID PROPERTIES END ******
    '================================================================================


    'Main Window Properties
    Public Property Bounds As Rectangle
    Public Property WindowState As FormWindowState
    Public Property VerboseLoggingEnabled As Boolean
    Public Property InstalledResourceCode As String
    Public Property PortalObservationsPurgeDays As Integer
    Public Property ObservationLogPurgeDays As Integer

    'The WCF Core endpoint as named in the Host.exe.config file (.NET Framework)
    Public Property CoreEndPointName As String
    'The display name that appears as the form caption
    Public Property StationName As String

    'Label Printer Properties
    Public Property PrinterIPAddress As String
    Public Property MessageTimeOut_Seconds As Integer

    '====================================================================================================================================
    '           Lead Properties 
    '====================================================================================================================================

    'The company prefix      ' Company root of 8792800 + first digit of Plant
    Public Property GTINCompanyPrefix As ULong
    'The cross reference for the paritition value, value is:6 RFID:3
    Public Property GRINPartition As Byte
    'Filter is always 1 per company rules
    Public Property GTINFilter As Byte
    ''' <summary>
    ''' This property keeps its spelling as it stands. Renaming it changes the public property name
    ''' the settings are stored under, and values saved under the old name would not load into it.
    ''' </summary>
    Public Property GTINReferecnce As ULong
    '====================================================================================================================================
    '           End Lead Properties
    '====================================================================================================================================

    '====================================================================================================================================
    '           Section for specific changes, These have been moded from existing so that we can control for RFID now.
    '====================================================================================================================================

    '------------------------------------------------------------------------------------------------------------------------------------
    '   All variables regarding Tag Data.
    '------------------------------------------------------------------------------------------------------------------------------------
    Public Property PlantCode As String
    Public Property PlantValue As Integer
    Public Property LineCode As String
    Public Property LineValue As Integer
    ''' <summary>
    ''' ProductFamily, ProductFamilyValue, ProductDesc, TampDelay, TagOnBundle, PalletsProducedCnt,
    ''' TagsOnBundleCnt and SignOffID get no value in SetDefaults. A fresh instance holds Nothing
    ''' for these strings and zero for these numbers.
    ''' </summary>
    Public Property ProductFamily As String
    Public Property ProductFamilyValue As String
    Public Property SKUCode As String
    Public Property ProductDesc As String
    Public Property GTINValue As Long
    Public Property TampDelay As Decimal
    Public Property TagOnBundle As Integer
    Public Property PalletsProducedCnt As Integer
    Public Property TagsOnBundleCnt As Integer
    Public Property CurrentDate As Date


    '------------------------------------------------------------------------------------------------------------------------------------
    '   Properties needed to set the readers mode and search mode
    '------------------------------------------------------------------------------------------------------------------------------------
    Public Property Impinj_Reader_Address As String
    Public Property RFID_ReaderMode As String
    Public Property RFID_SearchMode As String
    Public Property RFID_Session As String
    Public Property Time_Reset_Count As String
    Public Property Tags_Read_Count As Integer
    Public Property RescanResetTmr As Integer
    Public Property Previous_Time_Interval As DateTime
    Public Property Msg_Warning_Interval As Integer
    Public Property Max_Tags_On_Screen As Integer
    Public Property View_Font_Size As String
    Public Property RFID_ROSpecTriggerDuration As Integer

    '------------------------------------------------------------------------------------------------------------------------------------
    '   Antenna specific methods to set Tx, Rx power and gain
    '------------------------------------------------------------------------------------------------------------------------------------
    Public Property Ant1TxPower_dBm As Double
    Public Property Ant1RxSens_dBm As Integer
    Public Property Ant1Enabled As Boolean
    Public Property Ant1UserId As String

    Public Property Ant2TxPower_dBm As Double
    Public Property Ant2RxSens_dBm As Integer
    Public Property Ant2Enabled As Boolean
    Public Property Ant2UserId As String

    Public Property Ant3TxPower_dBm As Double
    Public Property Ant3RxSens_dBm As Integer
    Public Property Ant3Enabled As Boolean
    Public Property Ant3UserId As String

    Public Property Ant4TxPower_dBm As Double
    Public Property Ant4RxSens_dBm As Integer
    Public Property Ant4Enabled As Boolean
    Public Property Ant4UserId As String


    '------------------------------------------------------------------------------------------------------------------------------------
    '   Methods to control when items sit in the scan list
    '------------------------------------------------------------------------------------------------------------------------------------
    Public Property TagRemoveFromList As Integer
    Public Property DuplicateTagRead As Integer
    Public Property RFID_ScanTime_Sec As Integer
    Public Property WriteTimeOut_sec As Integer
    Public Property MsgToggle As Boolean
    Public Property OverrideProduct As Boolean
    Public Property SignOffID As String

    '================================================================================
    '   ****** RFID PROPERTIES END ******
    '================================================================================


    '====================================================================================================================================
    '           End of Section for specific changes
    '====================================================================================================================================

    Public Sub SetDefaults()
        ' FormWindowState has no null, so Nothing here is 0, which is FormWindowState.Normal. The
        ' test is therefore true for a fresh instance and also for any instance whose WindowState
        ' is Normal. Calling this after loaded values with a Normal window would overwrite every
        ' setting below.
        If WindowState = Nothing Then
            Bounds = OriginalBounds
            ' OriginalState is Normal, which is also 0, so after this block the guard above still
            ' passes and a second call resets everything again.
            WindowState = OriginalState
            InstalledResourceCode = OriginalInstalledResourceCode
            PortalObservationsPurgeDays = OriginalPortalObservationsPurgeDays

            ObservationLogPurgeDays = OriginalObservationLogPurgeDays
            VerboseLoggingEnabled = OriginalVerboseLoggingEnabled

            'These are all the values that make this RFID
            PlantCode = OriginalPlantCode
            PlantValue = OriginalPlantValue
            LineCode = OriginalLineCode
            LineValue = OriginalLineValue
            SKUCode = OriginalSKUCode
            GTINValue = OriginalGTINValue


            CoreEndPointName = OriginalCoreEndPointName 'The WCF Core endpoint as named in the Host.exe.config file, default value is OUR machine
            StationName = OriginalStationName       'The display name that appears as the form caption

            PrinterIPAddress = OriginalPrinterIPAddress    'The IP address that the label printer is plugged into via an Ethernet cable
            MessageTimeOut_Seconds = OriginalMessageTimeOut_Seconds    'The duration that modeless message boxes can remain open on screen (in seconds)

            '--------------------------------------------------------------------------------
            '   All properties that are changed when we apply RFID chip
            '--------------------------------------------------------------------------------

            CurrentDate = #12/14/2021#             'Should set the start date, since we have no DB and want to avoid this login screen
            Impinj_Reader_Address = OriginalImpinj_Reader_Address           'This is the reader adress for each Reader1
            RFID_ReaderMode = OriginalRFID_ReaderMode                       'Reader Mode is set to AutoSet as it changes the maximum reads based on environment
            RFID_SearchMode = OriginalRFID_SearchMode                       'The search mode is more extensive and accurate than single target,
            RFID_Session = OriginalRFID_Session
            RFID_ROSpecTriggerDuration = OriginalRFID_ROSpecTriggerDuration

            ' The time of day at which the count resets, compared as text with "HH:mm" on the
            ' 24-hour clock. "000" sorts before every such time, so the count resets at midnight.
            Time_Reset_Count = OriginalTime_Reset_Count                     'We have no tags read when we start
            Tags_Read_Count = OriginalTags_Read_Count
            Previous_Time_Interval = OriginalPrevious_Time_Interval         'Reset the tag timer on start
            Msg_Warning_Interval = OriginalMsg_Warning_Interval             'Set the time before a reader is considered faulted
            Max_Tags_On_Screen = OriginalMax_Tags_On_Screen                 'Set the maximes we can have on the screen
            View_Font_Size = OriginalView_Font_Size                         'Set the size of the font used in the list

            ' All four antennas start from the same Tx and Rx constants. Their values differ only
            ' if they are changed after construction or loaded from the file.
            Ant1TxPower_dBm = OriginalAntTxPower_dBm                        'Set the transmit and recive power for the readers
            Ant1RxSens_dBm = OriginalAntRxSens_dBm
            Ant1Enabled = True                                              'Flag for enabling/disabling antennas
            ' The antenna names reuse the SKU default constant, so editing OriginalSKUCode also
            ' changes the default name of all four antennas.
            Ant1UserId = OriginalSKUCode                                    'Antenna descriptive name to display in the report

            Ant2TxPower_dBm = OriginalAntTxPower_dBm
            Ant2RxSens_dBm = OriginalAntRxSens_dBm
            Ant2Enabled = True
            Ant2UserId = OriginalSKUCode

            Ant3TxPower_dBm = OriginalAntTxPower_dBm
            Ant3RxSens_dBm = OriginalAntRxSens_dBm
            Ant3Enabled = True
            Ant3UserId = OriginalSKUCode

            Ant4TxPower_dBm = OriginalAntTxPower_dBm
            Ant4RxSens_dBm = OriginalAntRxSens_dBm
            Ant4Enabled = True
            Ant4UserId = OriginalSKUCode

            TagRemoveFromList = OriginalTagRemoveFromList
            DuplicateTagRead = OriginalDuplicateTagRead
            OverrideProduct = OriginalOverrideProduct
            RFID_ScanTime_Sec = OriginalRFID_ScanTime_Sec
            RescanResetTmr = OriginalRescanResetTmr

            WriteTimeOut_sec = OriginalWriteTimeOut_sec
            MsgToggle = OriginalMsgToggle

            '--------------------------------------------------------------------------------
            '   End of RFID Properties located here
            '--------------------------------------------------------------------------------

        End If
    End Sub

    Public Sub New()
        MyBase.New()
        ' The GTIN fields are set here and not in SetDefaults, so SetDefaults never resets them.
        ' Only the constructor or a loaded file gives them values.
        GTINCompanyPrefix = 87928000 'The company prefix      ' Company root of 8792800 + first digit of Plant
        GRINPartition = 3   'The cross reference for the paritition value, value is:6 RFID:3
        GTINFilter = 1   'Filter is always 1 per company rules
        GTINReferecnce = 0 'This is not assigned yet
        ' SetDefaults is not Overridable, so this call cannot reach a derived class's code before
        ' that class is built. It runs after MyBase.New, once the base state exists.
        SetDefaults()   'OK to call Sub in constructor
    End Sub

    Protected Overrides Function OnCreateDefaultProvider(sectionName As String, configData As Object) As IConfigurationProvider
        ' The provider is typed to this class, so it reads and writes this class's public
        ' properties.
        Dim provider = New ConfigurationFileConfigurationProvider(Of AppConfig)()
        ' The folder is created before the file path is set inside it, so the first save has a
        ' directory to write into.
        If Not IO.Directory.Exists(PathHelpers.GetAppDataPath()) Then _
            IO.Directory.CreateDirectory(PathHelpers.GetAppDataPath())
        provider.ConfigurationSection = sectionName
        ' The settings file always sits directly in the application data folder, whichever section
        ' name is passed in.
        provider.ConfigurationFile = IO.Path.Combine(PathHelpers.GetAppDataPath(), AppNamespaceName + ".xml")
        provider.EncryptionKey = "ENCRYPTION_KEY_PLACEHOLDER"
        provider.PropertiesToEncrypt = ""
        Return provider
    End Function
End Class
