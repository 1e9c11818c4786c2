Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NORLANIA.dMAP110.Client.Forms.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property ApproveReject_16x16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApproveReject_16x16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BrowseFolderClassic() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseFolderClassic", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Configuration_Field() As String
            Get
                Return ResourceManager.GetString("Configuration_Field", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CU() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CU", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Daylight_saving_time_disabled() As String
            Get
                Return ResourceManager.GetString("Daylight_saving_time_disabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Daylight_saving_time_enabled() As String
            Get
                Return ResourceManager.GetString("Daylight_saving_time_enabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property E35C_Ethernet() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("E35C_Ethernet", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property E450() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("E450", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EDIS_Status() As String
            Get
                Return ResourceManager.GetString("EDIS_Status", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Err_Command_Load_From_File() As String
            Get
                Return ResourceManager.GetString("Err_Command_Load_From_File", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Event_Nr() As String
            Get
                Return ResourceManager.GetString("Event_Nr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Firmware_Version() As String
            Get
                Return ResourceManager.GetString("Firmware_Version", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property folder_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_out() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_out", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FW_Cancellation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FW_Cancellation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FW_Error() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FW_Error", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FW_Successful() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FW_Successful", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GSM_Modul_busy() As String
            Get
                Return ResourceManager.GetString("GSM_Modul_busy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_2ND_LAST() As String
            Get
                Return ResourceManager.GetString("IDS_2ND_LAST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ALARM() As String
            Get
                Return ResourceManager.GetString("IDS_ALARM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ALIVE() As String
            Get
                Return ResourceManager.GetString("IDS_ALIVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ALIVE_STATUS() As String
            Get
                Return ResourceManager.GetString("IDS_ALIVE_STATUS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_CAPTURE_TIME() As String
            Get
                Return ResourceManager.GetString("IDS_CAPTURE_TIME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_CLOCK_SYNC_ERR_OUT_OF_RANGE() As String
            Get
                Return ResourceManager.GetString("IDS_CLOCK_SYNC_ERR_OUT_OF_RANGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_CLOSING() As String
            Get
                Return ResourceManager.GetString("IDS_CLOSING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_ALIVE_REC() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_ALIVE_REC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_ALIVE_SEND() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_ALIVE_SEND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_GPRS_FAILED() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_GPRS_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_GPRS_TOTAL() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_GPRS_TOTAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_IPT_LOGIN() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_IPT_LOGIN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_IPT_LOGIN_FAIL() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_IPT_LOGIN_FAIL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_IPT_REQ_REC() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_IPT_REQ_REC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_IPT_REQ_SEND() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_IPT_REQ_SEND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_MODEM_RESET() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_MODEM_RESET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_PIN_FAIL() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_PIN_FAIL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_ROW_HEADER_COUNTER_NAME() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_ROW_HEADER_COUNTER_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_ROW_HEADER_COUNTER_NUMBER() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_ROW_HEADER_COUNTER_NUMBER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_ROW_HEADER_VALUE() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_ROW_HEADER_VALUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_SMS_REC() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_SMS_REC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_SMS_SENT() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_SMS_SENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_TCP_ACTIVE() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_TCP_ACTIVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_TCP_FAILS() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_TCP_FAILS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_TCP_IN_ERR() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_TCP_IN_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_TCP_IN_SEGS() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_TCP_IN_SEGS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_TCP_OUT_RST() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_TCP_OUT_RST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_TCP_OUT_SEGS() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_TCP_OUT_SEGS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_TCP_PASSIVE() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_TCP_PASSIVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_TCP_REC() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_TCP_REC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_TCP_RESETS() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_TCP_RESETS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_TCP_RETRANS() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_TCP_RETRANS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_STAT_TCP_TRANS() As String
            Get
                Return ResourceManager.GetString("IDS_COM_STAT_TCP_TRANS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COMMANDLOG_DEVICEID_TOOLTIPTEXT_DLMS() As String
            Get
                Return ResourceManager.GetString("IDS_COMMANDLOG_DEVICEID_TOOLTIPTEXT_DLMS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COMMANDLOG_DEVICEID_TOOLTIPTEXT_IEC() As String
            Get
                Return ResourceManager.GetString("IDS_COMMANDLOG_DEVICEID_TOOLTIPTEXT_IEC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_CONSTRUCTOR_NOT_SUPPORTED() As String
            Get
                Return ResourceManager.GetString("IDS_CONSTRUCTOR_NOT_SUPPORTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_CU_SIGNAL_STRENGTH_UNKNOWN() As String
            Get
                Return ResourceManager.GetString("IDS_CU_SIGNAL_STRENGTH_UNKNOWN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_DEVICE_DLMS() As String
            Get
                Return ResourceManager.GetString("IDS_DEVICE_DLMS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_DEVICE_GENERIC_DLMS() As String
            Get
                Return ResourceManager.GetString("IDS_DEVICE_GENERIC_DLMS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_DEVICE_GENERIC_IEC() As String
            Get
                Return ResourceManager.GetString("IDS_DEVICE_GENERIC_IEC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_DEVICE_IEC() As String
            Get
                Return ResourceManager.GetString("IDS_DEVICE_IEC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_DEVICE_TYPE() As String
            Get
                Return ResourceManager.GetString("IDS_DEVICE_TYPE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_DSMR_22() As String
            Get
                Return ResourceManager.GetString("IDS_DSMR_22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_DURATION() As String
            Get
                Return ResourceManager.GetString("IDS_DURATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ENCRYPTION_KEY_ERROR() As String
            Get
                Return ResourceManager.GetString("IDS_ENCRYPTION_KEY_ERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ENCRYPTION_KEY_IN_USE() As String
            Get
                Return ResourceManager.GetString("IDS_ENCRYPTION_KEY_IN_USE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ENCRYPTION_KEY_SET() As String
            Get
                Return ResourceManager.GetString("IDS_ENCRYPTION_KEY_SET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ENCRYPTION_KEY_SET_TRANSFERRED() As String
            Get
                Return ResourceManager.GetString("IDS_ENCRYPTION_KEY_SET_TRANSFERRED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ENCRYPTION_KEY_STATUS() As String
            Get
                Return ResourceManager.GetString("IDS_ENCRYPTION_KEY_STATUS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ENCRYPTION_KEY_TRANSFERRED() As String
            Get
                Return ResourceManager.GetString("IDS_ENCRYPTION_KEY_TRANSFERRED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ERR_SECODARY_MBUS_ADDRESS() As String
            Get
                Return ResourceManager.GetString("IDS_ERR_SECODARY_MBUS_ADDRESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ERRO_MEGASCALER_UNIT() As String
            Get
                Return ResourceManager.GetString("IDS_ERRO_MEGASCALER_UNIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ERROR_AVOID_NO_REPEATER_MODE() As String
            Get
                Return ResourceManager.GetString("IDS_ERROR_AVOID_NO_REPEATER_MODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ERROR_COMMUNICATION_SETTINGS() As String
            Get
                Return ResourceManager.GetString("IDS_ERROR_COMMUNICATION_SETTINGS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ERROR_COMMUNICATION_SETTINGS_WITHOUT_LINK() As String
            Get
                Return ResourceManager.GetString("IDS_ERROR_COMMUNICATION_SETTINGS_WITHOUT_LINK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ERROR_GUICMD_XML_DATA_LOADING_NOT_SUPPORTED() As String
            Get
                Return ResourceManager.GetString("IDS_ERROR_GUICMD_XML_DATA_LOADING_NOT_SUPPORTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ERROR_READ_COMMAND_DATA() As String
            Get
                Return ResourceManager.GetString("IDS_ERROR_READ_COMMAND_DATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ERROR_READ_FILE_DATA() As String
            Get
                Return ResourceManager.GetString("IDS_ERROR_READ_FILE_DATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_ERROR_REMOTE_CONNECTION_NOT_READY() As String
            Get
                Return ResourceManager.GetString("IDS_ERROR_REMOTE_CONNECTION_NOT_READY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_EXTERNAL_DEVICE_CONFIGURATION() As String
            Get
                Return ResourceManager.GetString("IDS_EXTERNAL_DEVICE_CONFIGURATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FILE_DOES_NOT_EXIST() As String
            Get
                Return ResourceManager.GetString("IDS_FILE_DOES_NOT_EXIST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FIRMWARE_VERSION() As String
            Get
                Return ResourceManager.GetString("IDS_FIRMWARE_VERSION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FIRST() As String
            Get
                Return ResourceManager.GetString("IDS_FIRST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FRMCHILD_TABLE_HEADER() As String
            Get
                Return ResourceManager.GetString("IDS_FRMCHILD_TABLE_HEADER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FRMCHILD_TABLE_ITEM() As String
            Get
                Return ResourceManager.GetString("IDS_FRMCHILD_TABLE_ITEM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_ACTIVATION_CHECK() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_ACTIVATION_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_ACTIVATION_STOP() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_ACTIVATION_STOP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_CANCELLED() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_CANCELLED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_CONNECTION_ERROR_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_CONNECTION_ERROR_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_DIALOG_TITLE() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_DIALOG_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_DISABLED() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_DISABLED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_ENABLED() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_ENABLED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_CANCELLATION() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_CANCELLATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_ERROR_ACTIVATION() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_ERROR_ACTIVATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_ERROR_ACTIVATION_CU() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_ERROR_ACTIVATION_CU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_ERROR_COMMAND() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_ERROR_COMMAND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_ERROR_CONNECTION() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_ERROR_CONNECTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_ERROR_INIT() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_ERROR_INIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_ERROR_RESTART_WIZARD() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_ERROR_RESTART_WIZARD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_ERROR_TRANSMISSION() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_ERROR_TRANSMISSION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_ERROR_UPDATE_FAILED() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_ERROR_UPDATE_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_ERROR_VERIFICATION() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_ERROR_VERIFICATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_SUCCESSFUL() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_SUCCESSFUL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_SUCCESSFUL_COMPLETED() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_SUCCESSFUL_COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_SUCCESSFUL_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_SUCCESSFUL_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_SUCCESSFUL_INITIALIZED() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_SUCCESSFUL_INITIALIZED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FINISH_SUCCESSFUL_READ_FOR_ACTIVATION() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FINISH_SUCCESSFUL_READ_FOR_ACTIVATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_INFO_STEP_1() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_INFO_STEP_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_INFO_STEP_2() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_INFO_STEP_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_INFO_STEP_3() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_INFO_STEP_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_INVALID_AUTH_KEY() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_INVALID_AUTH_KEY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_NO_MISSING_BLOCKS() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_NO_MISSING_BLOCKS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_POLLING_DEVICE() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_POLLING_DEVICE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_PREPARING_IMAGE() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_PREPARING_IMAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_PROGRESS_ACTIVATE() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_PROGRESS_ACTIVATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_PROGRESS_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_PROGRESS_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_PROGRESS_GENERAL() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_PROGRESS_GENERAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_PROGRESS_INITIATE() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_PROGRESS_INITIATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_PROGRESS_VERIFY() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_PROGRESS_VERIFY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_SENDING_BLOCKS() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_SENDING_BLOCKS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_START_INFO() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_START_INFO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_START_INFO_CU() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_START_INFO_CU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_STATUS_ACTIVATION_FAILED() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_STATUS_ACTIVATION_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_STATUS_ACTIVATION_INITIATED() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_STATUS_ACTIVATION_INITIATED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_STATUS_ACTIVATION_SUCCESSFUL() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_STATUS_ACTIVATION_SUCCESSFUL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_STATUS_TRANSFER_INITIATED() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_STATUS_TRANSFER_INITIATED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_STATUS_TRANSFER_NOT_INITIATED() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_STATUS_TRANSFER_NOT_INITIATED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_STATUS_VERIFICATION_FAILED() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_STATUS_VERIFICATION_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_STATUS_VERIFICATION_INITIATED() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_STATUS_VERIFICATION_INITIATED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_STATUS_VERIFICATION_SUCCESSFUL() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_STATUS_VERIFICATION_SUCCESSFUL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_SUCCESSFUL() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_SUCCESSFUL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FW_CHECKSUM() As String
            Get
                Return ResourceManager.GetString("IDS_FW_CHECKSUM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FW_HASH() As String
            Get
                Return ResourceManager.GetString("IDS_FW_HASH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FW_VERSION() As String
            Get
                Return ResourceManager.GetString("IDS_FW_VERSION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_IDENTIFICATION() As String
            Get
                Return ResourceManager.GetString("IDS_IDENTIFICATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_IDENTIFICATION_NUMBER() As String
            Get
                Return ResourceManager.GetString("IDS_IDENTIFICATION_NUMBER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_INHOME_DISPLAY() As String
            Get
                Return ResourceManager.GetString("IDS_INHOME_DISPLAY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_LAST() As String
            Get
                Return ResourceManager.GetString("IDS_LAST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_LICENSING_LEVEL_F_NOT_ALLOWED() As String
            Get
                Return ResourceManager.GetString("IDS_LICENSING_LEVEL_F_NOT_ALLOWED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_LOADED() As String
            Get
                Return ResourceManager.GetString("IDS_LOADED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_LOADING() As String
            Get
                Return ResourceManager.GetString("IDS_LOADING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_LOGICAL_DEVICE_NAME() As String
            Get
                Return ResourceManager.GetString("IDS_LOGICAL_DEVICE_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MANUFACTURER_ID() As String
            Get
                Return ResourceManager.GetString("IDS_MANUFACTURER_ID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MAP100_EXPORT_FILES_LOCATION() As String
            Get
                Return ResourceManager.GetString("IDS_MAP100_EXPORT_FILES_LOCATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_0() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_1() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_10() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_11() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_12() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_13() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_14() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_2() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_3() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_4() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_5() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_6() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_7() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_8() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_MV_9() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_MV_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_UNIT_CORRECTED_VOLUME() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_UNIT_CORRECTED_VOLUME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_UNIT_NO_UNIT() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_UNIT_NO_UNIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MODE() As String
            Get
                Return ResourceManager.GetString("IDS_MODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MODEM_STATE_STATE() As String
            Get
                Return ResourceManager.GetString("IDS_MODEM_STATE_STATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MODEM_STATE_STATE_0() As String
            Get
                Return ResourceManager.GetString("IDS_MODEM_STATE_STATE_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MODEM_STATE_STATE_1() As String
            Get
                Return ResourceManager.GetString("IDS_MODEM_STATE_STATE_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MODEM_STATE_STATE_2() As String
            Get
                Return ResourceManager.GetString("IDS_MODEM_STATE_STATE_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MODEM_STATE_STATE_255() As String
            Get
                Return ResourceManager.GetString("IDS_MODEM_STATE_STATE_255", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MODEM_STATE_STATE_3() As String
            Get
                Return ResourceManager.GetString("IDS_MODEM_STATE_STATE_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MODEM_STATE_STATE_4() As String
            Get
                Return ResourceManager.GetString("IDS_MODEM_STATE_STATE_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MODEM_STATE_STATE_5() As String
            Get
                Return ResourceManager.GetString("IDS_MODEM_STATE_STATE_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MODEM_STATE_STATE_6() As String
            Get
                Return ResourceManager.GetString("IDS_MODEM_STATE_STATE_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_NO_ENCRYPTION_KEY() As String
            Get
                Return ResourceManager.GetString("IDS_NO_ENCRYPTION_KEY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_NOT_ALIVE() As String
            Get
                Return ResourceManager.GetString("IDS_NOT_ALIVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_NOT_PAIRED() As String
            Get
                Return ResourceManager.GetString("IDS_NOT_PAIRED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_NOT_TAMPERED() As String
            Get
                Return ResourceManager.GetString("IDS_NOT_TAMPERED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_OMS_40() As String
            Get
                Return ResourceManager.GetString("IDS_OMS_40", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_OUTPUT_DISABED_OK_BUTTON() As String
            Get
                Return ResourceManager.GetString("IDS_OUTPUT_DISABED_OK_BUTTON", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PAIRED() As String
            Get
                Return ResourceManager.GetString("IDS_PAIRED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PAIRING_STATUS() As String
            Get
                Return ResourceManager.GetString("IDS_PAIRING_STATUS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PAYMENT_MODE_CREDIT() As String
            Get
                Return ResourceManager.GetString("IDS_PAYMENT_MODE_CREDIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PAYMENT_MODE_PREPAY() As String
            Get
                Return ResourceManager.GetString("IDS_PAYMENT_MODE_PREPAY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_SD_0() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_SD_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_SD_1() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_SD_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_SD_2() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_SD_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_SD_3() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_SD_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_GPRS_0() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_GPRS_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_GPRS_1() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_GPRS_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_GPRS_2() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_GPRS_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_LOGGED_NETWORK_TYPE() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_LOGGED_NETWORK_TYPE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_LOGGED_NETWORK_TYPE_0() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_LOGGED_NETWORK_TYPE_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_LOGGED_NETWORK_TYPE_1() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_LOGGED_NETWORK_TYPE_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_LOGGED_NETWORK_TYPE_2() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_LOGGED_NETWORK_TYPE_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_LOGGED_NETWORK_TYPE_3() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_LOGGED_NETWORK_TYPE_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_LOGGED_NETWORK_TYPE_4() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_LOGGED_NETWORK_TYPE_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_LOGGED_NETWORK_TYPE_5() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_LOGGED_NETWORK_TYPE_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_RECEIVED_SIGNAL_STRENGTH() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_RECEIVED_SIGNAL_STRENGTH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_SIM_ID() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_SIM_ID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_STATE() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_STATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_STATE_0() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_STATE_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_STATE_1() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_STATE_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_STATE_2() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_STATE_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_STATE_3() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_STATE_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_STATE_4() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_STATE_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PIN_STATE_STATE_5() As String
            Get
                Return ResourceManager.GetString("IDS_PIN_STATE_STATE_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PRIMARY_ADDRESS() As String
            Get
                Return ResourceManager.GetString("IDS_PRIMARY_ADDRESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_READING() As String
            Get
                Return ResourceManager.GetString("IDS_READING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_RECEIVE_SIGNAL_ACT_GPRS() As String
            Get
                Return ResourceManager.GetString("IDS_RECEIVE_SIGNAL_ACT_GPRS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_RECEIVE_SIGNAL_ACT_GSM() As String
            Get
                Return ResourceManager.GetString("IDS_RECEIVE_SIGNAL_ACT_GSM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_RECEIVE_SIGNAL_ACT_LTE() As String
            Get
                Return ResourceManager.GetString("IDS_RECEIVE_SIGNAL_ACT_LTE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_RECEIVE_SIGNAL_ACT_NOT_AVAILABLE() As String
            Get
                Return ResourceManager.GetString("IDS_RECEIVE_SIGNAL_ACT_NOT_AVAILABLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_RECEIVE_SIGNAL_ACT_UMTS_HSPA() As String
            Get
                Return ResourceManager.GetString("IDS_RECEIVE_SIGNAL_ACT_UMTS_HSPA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_RECEIVE_SIGNAL_STRENGTH_SD_CS_ONLY() As String
            Get
                Return ResourceManager.GetString("IDS_RECEIVE_SIGNAL_STRENGTH_SD_CS_ONLY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_RECEIVE_SIGNAL_STRENGTH_SD_CS_PS() As String
            Get
                Return ResourceManager.GetString("IDS_RECEIVE_SIGNAL_STRENGTH_SD_CS_PS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_RECEIVE_SIGNAL_STRENGTH_SD_NO_INFO() As String
            Get
                Return ResourceManager.GetString("IDS_RECEIVE_SIGNAL_STRENGTH_SD_NO_INFO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_RECEIVE_SIGNAL_STRENGTH_SD_PS_ONLY() As String
            Get
                Return ResourceManager.GetString("IDS_RECEIVE_SIGNAL_STRENGTH_SD_PS_ONLY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_RESULT_WINDOW() As String
            Get
                Return ResourceManager.GetString("IDS_RESULT_WINDOW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_RSSI_VALUE() As String
            Get
                Return ResourceManager.GetString("IDS_RSSI_VALUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SECONDARY_ADDRESS() As String
            Get
                Return ResourceManager.GetString("IDS_SECONDARY_ADDRESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SHORT_ADDRESS() As String
            Get
                Return ResourceManager.GetString("IDS_SHORT_ADDRESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_0() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_1() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_10() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_11() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_12() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_13() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_14() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_15() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_2() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_255() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_255", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_3() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_4() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_5() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_6() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_7() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_8() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_SIM_STATE_STATE_9() As String
            Get
                Return ResourceManager.GetString("IDS_SIM_STATE_STATE_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_STATUS() As String
            Get
                Return ResourceManager.GetString("IDS_STATUS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_STOPPED() As String
            Get
                Return ResourceManager.GetString("IDS_STOPPED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_TAMPERED() As String
            Get
                Return ResourceManager.GetString("IDS_TAMPERED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_TARIFF_TITLE() As String
            Get
                Return ResourceManager.GetString("IDS_TARIFF_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_TARIFF_XML_ISNOT_TARIFF() As String
            Get
                Return ResourceManager.GetString("IDS_TARIFF_XML_ISNOT_TARIFF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_TCP_IP_SETTINGS() As String
            Get
                Return ResourceManager.GetString("IDS_TCP_IP_SETTINGS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_TELEGRAM_STATUS() As String
            Get
                Return ResourceManager.GetString("IDS_TELEGRAM_STATUS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_CurrentFotaState() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_CurrentFotaState", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_CurrentFotaState_0() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_CurrentFotaState_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_CurrentFotaState_1() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_CurrentFotaState_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_CurrentFotaState_2() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_CurrentFotaState_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_CurrentFotaState_3() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_CurrentFotaState_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_CurrentFotaState_4() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_CurrentFotaState_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_CurrentFotaState_5() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_CurrentFotaState_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_CurrentFotaState_6() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_CurrentFotaState_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_Firmware() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_Firmware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_Firmware_0() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_Firmware_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_Firmware_1() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_Firmware_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_Firmware_2() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_Firmware_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError_0() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError_1() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError_10() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError_11() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError_11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError_12() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError_12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError_13() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError_13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError_2() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError_3() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError_4() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError_5() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError_6() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError_7() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError_8() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_FotaError_9() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_FotaError_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_LastFotaState() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_LastFotaState", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_LastFotaState_0() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_LastFotaState_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_LastFotaState_1() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_LastFotaState_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_LastFotaState_2() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_LastFotaState_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_LastFotaState_3() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_LastFotaState_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_LastFotaState_4() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_LastFotaState_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_LastFotaState_5() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_LastFotaState_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_Telit_LastFotaState_6() As String
            Get
                Return ResourceManager.GetString("IDS_Telit_LastFotaState_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_UNDEFINED() As String
            Get
                Return ResourceManager.GetString("IDS_UNDEFINED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_VALUE_OUT_OF_RANGE() As String
            Get
                Return ResourceManager.GetString("IDS_VALUE_OUT_OF_RANGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_VERSION() As String
            Get
                Return ResourceManager.GetString("IDS_VERSION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_VERSION_ID() As String
            Get
                Return ResourceManager.GetString("IDS_VERSION_ID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_WIRELESS_COMMUNICATION_MODE() As String
            Get
                Return ResourceManager.GetString("IDS_WIRELESS_COMMUNICATION_MODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_WIRELESS_STANDARD() As String
            Get
                Return ResourceManager.GetString("IDS_WIRELESS_STANDARD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_WMBUS_DEVICE_TYPE() As String
            Get
                Return ResourceManager.GetString("IDS_WMBUS_DEVICE_TYPE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_WMBUS_METER_STATE() As String
            Get
                Return ResourceManager.GetString("IDS_WMBUS_METER_STATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_WRITE_IEC_ADDRESS_ERROR_TEXT_VALIDATION() As String
            Get
                Return ResourceManager.GetString("IDS_WRITE_IEC_ADDRESS_ERROR_TEXT_VALIDATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_WRITE_PASSWORD_ERROR_TEXT_VALIDATION_ALPHANUMERIC() As String
            Get
                Return ResourceManager.GetString("IDS_WRITE_PASSWORD_ERROR_TEXT_VALIDATION_ALPHANUMERIC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_WRITE_PASSWORD_ERROR_TEXT_VALIDATION_HEX() As String
            Get
                Return ResourceManager.GetString("IDS_WRITE_PASSWORD_ERROR_TEXT_VALIDATION_HEX", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_WRITE_PASSWORD_ERROR_TEXT_VALIDATION_UINT() As String
            Get
                Return ResourceManager.GetString("IDS_WRITE_PASSWORD_ERROR_TEXT_VALIDATION_UINT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_WRITE_SIMPLE_ERROR_TEXT_VALIDATION() As String
            Get
                Return ResourceManager.GetString("IDS_WRITE_SIMPLE_ERROR_TEXT_VALIDATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Incompatible_CU_for_SMS() As String
            Get
                Return ResourceManager.GetString("Incompatible_CU_for_SMS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Installled_State() As String
            Get
                Return ResourceManager.GetString("Installled_State", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Installled_State_option1() As String
            Get
                Return ResourceManager.GetString("Installled_State_option1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Installled_State_option2() As String
            Get
                Return ResourceManager.GetString("Installled_State_option2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Installled_State_option3() As String
            Get
                Return ResourceManager.GetString("Installled_State_option3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Interface_Version() As String
            Get
                Return ResourceManager.GetString("Interface_Version", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LN_IsNotHex() As String
            Get
                Return ResourceManager.GetString("LN_IsNotHex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LN_Length_Wrong() As String
            Get
                Return ResourceManager.GetString("LN_Length_Wrong", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MAP_Com_AbortDeviceConnection_16_white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MAP_Com_AbortDeviceConnection_16_white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MAP_Com_ConnectionSettings_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MAP_Com_ConnectionSettings_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MAP_Com_ConnectionSettings_241() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MAP_Com_ConnectionSettings_241", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MAP_Command_Repeat() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MAP_Command_Repeat", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MAP_Copy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MAP_Copy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MAP_DeleteItem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MAP_DeleteItem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MAP_Excel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MAP_Excel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MAP_File_OpenDocument() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MAP_File_OpenDocument", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MAP_File_PrintDocument() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MAP_File_PrintDocument", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MAP_File_SaveDocument() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MAP_File_SaveDocument", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MAP_Info() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MAP_Info", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MAP_Ok() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MAP_Ok", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MAP_Question() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MAP_Question", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MBUS_CONFIGURATION_TITLE() As String
            Get
                Return ResourceManager.GetString("MBUS_CONFIGURATION_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property media_play() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("media_play", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property not_used() As String
            Get
                Return ResourceManager.GetString("not_used", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property photos() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("photos", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Picasso_DeviceSeries() As String
            Get
                Return ResourceManager.GetString("Picasso_DeviceSeries", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("printer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Processing_SMS() As String
            Get
                Return ResourceManager.GetString("Processing_SMS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property save_as() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("save_as", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property screenshot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("screenshot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SMS_Transmission_failed() As String
            Get
                Return ResourceManager.GetString("SMS_Transmission_failed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SMS_Transmission_ok() As String
            Get
                Return ResourceManager.GetString("SMS_Transmission_ok", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SPI_channel_busy() As String
            Get
                Return ResourceManager.GetString("SPI_channel_busy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property table() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("table", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property text_tree() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("text_tree", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property text_tree1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("text_tree1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Time() As String
            Get
                Return ResourceManager.GetString("Time", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Time_tm() As String
            Get
                Return ResourceManager.GetString("Time_tm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TOU_TITLE() As String
            Get
                Return ResourceManager.GetString("TOU_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Unit_dBm() As String
            Get
                Return ResourceManager.GetString("Unit_dBm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UpgradeApplicationSettingsCaption() As String
            Get
                Return ResourceManager.GetString("UpgradeApplicationSettingsCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WMBus_DeviceType_Collector() As String
            Get
                Return ResourceManager.GetString("WMBus_DeviceType_Collector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WMBus_DeviceType_Meter() As String
            Get
                Return ResourceManager.GetString("WMBus_DeviceType_Meter", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property IDS_COM_SETTINGS_SECURITY_LEVEL_0() As String
            Get
                Return ResourceManager.GetString("IDS_COM_SETTINGS_SECURITY_LEVEL_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_SETTINGS_SECURITY_LEVEL_1() As String
            Get
                Return ResourceManager.GetString("IDS_COM_SETTINGS_SECURITY_LEVEL_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_SETTINGS_SECURITY_LEVEL_2() As String
            Get
                Return ResourceManager.GetString("IDS_COM_SETTINGS_SECURITY_LEVEL_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_SETTINGS_SECURITY_LEVEL_3() As String
            Get
                Return ResourceManager.GetString("IDS_COM_SETTINGS_SECURITY_LEVEL_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_SETTINGS_SECURITY_LEVEL_4() As String
            Get
                Return ResourceManager.GetString("IDS_COM_SETTINGS_SECURITY_LEVEL_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_SETTINGS_SECURITY_LEVEL_5() As String
            Get
                Return ResourceManager.GetString("IDS_COM_SETTINGS_SECURITY_LEVEL_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_SETTINGS_SECURITY_LEVEL_6() As String
            Get
                Return ResourceManager.GetString("IDS_COM_SETTINGS_SECURITY_LEVEL_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_SETTINGS_SECURITY_LEVEL_7() As String
            Get
                Return ResourceManager.GetString("IDS_COM_SETTINGS_SECURITY_LEVEL_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COM_SETTINGS_SECURITY_LEVEL_F() As String
            Get
                Return ResourceManager.GetString("IDS_COM_SETTINGS_SECURITY_LEVEL_F", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FILE_DOES_NOT_EXIST() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FILE_DOES_NOT_EXIST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FILE_INVALID() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FILE_INVALID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_FILE_NO_HASH_DEFINED() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_FILE_NO_HASH_DEFINED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_IMG_FILES() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_IMG_FILES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_FUP_SELECT_IMAGE() As String
            Get
                Return ResourceManager.GetString("IDS_FUP_SELECT_IMAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_LIC_NOT_REGISTERED() As String
            Get
                Return ResourceManager.GetString("IDS_LIC_NOT_REGISTERED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_PROGRESS_SPLASH_DEFAULT_TITLE() As String
            Get
                Return ResourceManager.GetString("IDS_PROGRESS_SPLASH_DEFAULT_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Integration_Period_For_Demand() As String
            Get
                Return ResourceManager.GetString("Integration_Period_For_Demand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Unit_Voltage() As String
            Get
                Return ResourceManager.GetString("Unit_Voltage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Billing_Data_Profile_capture_period() As String
            Get
                Return ResourceManager.GetString("Billing_Data_Profile_capture_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Communication_Profile_capture_period() As String
            Get
                Return ResourceManager.GetString("Communication_Profile_capture_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Integration_period_For_Average_Demand() As String
            Get
                Return ResourceManager.GetString("Integration_period_For_Average_Demand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Integration_period_Numbers() As String
            Get
                Return ResourceManager.GetString("Integration_period_Numbers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Load_Profile_1_capture_period() As String
            Get
                Return ResourceManager.GetString("Load_Profile_1_capture_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Load_Profile_2_capture_period() As String
            Get
                Return ResourceManager.GetString("Load_Profile_2_capture_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MBus_Profile_1_capture_period() As String
            Get
                Return ResourceManager.GetString("MBus_Profile_1_capture_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MBus_Profile_2_capture_period() As String
            Get
                Return ResourceManager.GetString("MBus_Profile_2_capture_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MBus_Profile_3_capture_period() As String
            Get
                Return ResourceManager.GetString("MBus_Profile_3_capture_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MBus_Profile_4_capture_period() As String
            Get
                Return ResourceManager.GetString("MBus_Profile_4_capture_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MBus_Profile_5_capture_period() As String
            Get
                Return ResourceManager.GetString("MBus_Profile_5_capture_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MBus_Profile_6_capture_period() As String
            Get
                Return ResourceManager.GetString("MBus_Profile_6_capture_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MBus_Profile_7_capture_period() As String
            Get
                Return ResourceManager.GetString("MBus_Profile_7_capture_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MBus_Profile_8_capture_period() As String
            Get
                Return ResourceManager.GetString("MBus_Profile_8_capture_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Power_Quality_Profile_capture_period() As String
            Get
                Return ResourceManager.GetString("Power_Quality_Profile_capture_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QoS_Profile_capture_period() As String
            Get
                Return ResourceManager.GetString("QoS_Profile_capture_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UnitString_s() As String
            Get
                Return ResourceManager.GetString("UnitString_s", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_PRIMARY_ADDRESS() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_PRIMARY_ADDRESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_IDENTIFICATION_NUMBER() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_IDENTIFICATION_NUMBER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_CAPTURE_PERIOD() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_CAPTURE_PERIOD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_PRIMARY_ADDRESS_RANGE() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_PRIMARY_ADDRESS_RANGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_IDENTIFICATION_DIGITS() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_IDENTIFICATION_DIGITS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_SCHEDULER_ENABLED() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_SCHEDULER_ENABLED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_SCHEDULER_TIME() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_SCHEDULER_TIME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_SCHEDULER_TIME_FORMAT() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_SCHEDULER_TIME_FORMAT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_MBUS_CONFIGURATION() As String
            Get
                Return ResourceManager.GetString("IDS_MBUS_CONFIGURATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COMM_SETTINGS_TITLE() As String
            Get
                Return ResourceManager.GetString("IDS_COMM_SETTINGS_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COMM_SETTINGS_HANDSHAKE() As String
            Get
                Return ResourceManager.GetString("IDS_COMM_SETTINGS_HANDSHAKE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDS_COMM_SETTINGS_RANGE() As String
            Get
                Return ResourceManager.GetString("IDS_COMM_SETTINGS_RANGE", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
