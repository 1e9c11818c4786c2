Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class MAPMessages

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NORLANIA.dMAP110.Client.Forms.MAPMessages", GetType(MAPMessages).Assembly)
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
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 1993.
        '''</summary>
        Friend Shared ReadOnly Property IDS_1993() As String
            Get
                Return ResourceManager.GetString("IDS_1993", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 2014.
        '''</summary>
        Friend Shared ReadOnly Property IDS_2014() As String
            Get
                Return ResourceManager.GetString("IDS_2014", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 2035.
        '''</summary>
        Friend Shared ReadOnly Property IDS_2035() As String
            Get
                Return ResourceManager.GetString("IDS_2035", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Active.
        '''</summary>
        Friend Shared ReadOnly Property IDS_ACTIVE() As String
            Get
                Return ResourceManager.GetString("IDS_ACTIVE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to A/D converter.
        '''</summary>
        Friend Shared ReadOnly Property IDS_AD_Converter() As String
            Get
                Return ResourceManager.GetString("IDS_AD_Converter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Allowed deviation values: {0}.
        '''</summary>
        Friend Shared ReadOnly Property IDS_ALLOWED_DEVIATION_VALUES() As String
            Get
                Return ResourceManager.GetString("IDS_ALLOWED_DEVIATION_VALUES", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Billanswer Disabled.
        '''</summary>
        Friend Shared ReadOnly Property IDS_BILLANSWER_DISABLED() As String
            Get
                Return ResourceManager.GetString("IDS_BILLANSWER_DISABLED", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Bus System component.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Bus_System_component() As String
            Get
                Return ResourceManager.GetString("IDS_Bus_System_component", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cancelled.
        '''</summary>
        Friend Shared ReadOnly Property IDS_CANCELLED() As String
            Get
                Return ResourceManager.GetString("IDS_CANCELLED", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cold water.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Cold_water() As String
            Get
                Return ResourceManager.GetString("IDS_Cold_water", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Comm Settings Error Enter NUM Value.
        '''</summary>
        Friend Shared ReadOnly Property IDS_COMM_SETTINGS_ERR_ENTER_NUM_VALUE() As String
            Get
                Return ResourceManager.GetString("IDS_COMM_SETTINGS_ERR_ENTER_NUM_VALUE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Compressed air.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Compressed_air() As String
            Get
                Return ResourceManager.GetString("IDS_Compressed_air", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cooling load meter inlet.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Cooling_load_meter_inlet() As String
            Get
                Return ResourceManager.GetString("IDS_Cooling_load_meter_inlet", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Cooling load meter outlet.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Cooling_load_meter_outlet() As String
            Get
                Return ResourceManager.GetString("IDS_Cooling_load_meter_outlet", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Currentvalue Noaccess.
        '''</summary>
        Friend Shared ReadOnly Property IDS_CURRENTVALUE_NOACCESS() As String
            Get
                Return ResourceManager.GetString("IDS_CURRENTVALUE_NOACCESS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Daylight Saving Time Settings.
        '''</summary>
        Friend Shared ReadOnly Property IDS_DAYLIGHT_SAVING_TIME_SETTINGS() As String
            Get
                Return ResourceManager.GetString("IDS_DAYLIGHT_SAVING_TIME_SETTINGS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete first.
        '''</summary>
        Friend Shared ReadOnly Property IDS_DEL_FIRST() As String
            Get
                Return ResourceManager.GetString("IDS_DEL_FIRST", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete first phase 1.
        '''</summary>
        Friend Shared ReadOnly Property IDS_DEL_FIRST_PH1() As String
            Get
                Return ResourceManager.GetString("IDS_DEL_FIRST_PH1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete first phase 2.
        '''</summary>
        Friend Shared ReadOnly Property IDS_DEL_FIRST_PH2() As String
            Get
                Return ResourceManager.GetString("IDS_DEL_FIRST_PH2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete first phase 3.
        '''</summary>
        Friend Shared ReadOnly Property IDS_DEL_FIRST_PH3() As String
            Get
                Return ResourceManager.GetString("IDS_DEL_FIRST_PH3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete last.
        '''</summary>
        Friend Shared ReadOnly Property IDS_DEL_LAST() As String
            Get
                Return ResourceManager.GetString("IDS_DEL_LAST", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete last phase 1.
        '''</summary>
        Friend Shared ReadOnly Property IDS_DEL_LAST_PH1() As String
            Get
                Return ResourceManager.GetString("IDS_DEL_LAST_PH1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete last phase 2.
        '''</summary>
        Friend Shared ReadOnly Property IDS_DEL_LAST_PH2() As String
            Get
                Return ResourceManager.GetString("IDS_DEL_LAST_PH2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Delete last phase 3.
        '''</summary>
        Friend Shared ReadOnly Property IDS_DEL_LAST_PH3() As String
            Get
                Return ResourceManager.GetString("IDS_DEL_LAST_PH3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Dual register Water meter.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Dual_register_Water_meter() As String
            Get
                Return ResourceManager.GetString("IDS_Dual_register_Water_meter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Electricity.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Electricity() As String
            Get
                Return ResourceManager.GetString("IDS_Electricity", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error Value OUT OF Range.
        '''</summary>
        Friend Shared ReadOnly Property IDS_ERR_VALUE_OUT_OF_RANGE() As String
            Get
                Return ResourceManager.GetString("IDS_ERR_VALUE_OUT_OF_RANGE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Exceeded.
        '''</summary>
        Friend Shared ReadOnly Property IDS_EXCEEDED() As String
            Get
                Return ResourceManager.GetString("IDS_EXCEEDED", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File Format Error.
        '''</summary>
        Friend Shared ReadOnly Property IDS_FILE_FORMAT_ERROR() As String
            Get
                Return ResourceManager.GetString("IDS_FILE_FORMAT_ERROR", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to File open error.
        '''</summary>
        Friend Shared ReadOnly Property IDS_FILEOPEN_ERROR() As String
            Get
                Return ResourceManager.GetString("IDS_FILEOPEN_ERROR", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Function Disabled.
        '''</summary>
        Friend Shared ReadOnly Property IDS_FUNCTION_DISABLED() As String
            Get
                Return ResourceManager.GetString("IDS_FUNCTION_DISABLED", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Heat Cooling load meter.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Heat_Cooling_load_meter() As String
            Get
                Return ResourceManager.GetString("IDS_Heat_Cooling_load_meter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Heat cost allocator.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Heat_cost_allocator() As String
            Get
                Return ResourceManager.GetString("IDS_Heat_cost_allocator", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Heat inlet.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Heat_inlet() As String
            Get
                Return ResourceManager.GetString("IDS_Heat_inlet", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Hot water.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Hot_water() As String
            Get
                Return ResourceManager.GetString("IDS_Hot_water", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Gas.
        '''</summary>
        Friend Shared ReadOnly Property IDS_IHU_GAS() As String
            Get
                Return ResourceManager.GetString("IDS_IHU_GAS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Heat.
        '''</summary>
        Friend Shared ReadOnly Property IDS_IHU_HEAT() As String
            Get
                Return ResourceManager.GetString("IDS_IHU_HEAT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Water.
        '''</summary>
        Friend Shared ReadOnly Property IDS_IHU_WATER() As String
            Get
                Return ResourceManager.GetString("IDS_IHU_WATER", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Inactive.
        '''</summary>
        Friend Shared ReadOnly Property IDS_INACTIVE() As String
            Get
                Return ResourceManager.GetString("IDS_INACTIVE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Invalid File Data.
        '''</summary>
        Friend Shared ReadOnly Property IDS_INVALID_FILE_DATA() As String
            Get
                Return ResourceManager.GetString("IDS_INVALID_FILE_DATA", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No device.
        '''</summary>
        Friend Shared ReadOnly Property IDS_NoDevice() As String
            Get
                Return ResourceManager.GetString("IDS_NoDevice", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Oil.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Oil() As String
            Get
                Return ResourceManager.GetString("IDS_Oil", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Open billing values.
        '''</summary>
        Friend Shared ReadOnly Property IDS_OPEN_BILLLING_VALUES() As String
            Get
                Return ResourceManager.GetString("IDS_OPEN_BILLLING_VALUES", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Open Command LOG.
        '''</summary>
        Friend Shared ReadOnly Property IDS_OPEN_COMMAND_LOG() As String
            Get
                Return ResourceManager.GetString("IDS_OPEN_COMMAND_LOG", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Open List OF Wireless Mbus Devices.
        '''</summary>
        Friend Shared ReadOnly Property IDS_OPEN_LIST_OF_WIRELESS_MBUS_DEVICES() As String
            Get
                Return ResourceManager.GetString("IDS_OPEN_LIST_OF_WIRELESS_MBUS_DEVICES", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Open Result.
        '''</summary>
        Friend Shared ReadOnly Property IDS_OPEN_RESULT() As String
            Get
                Return ResourceManager.GetString("IDS_OPEN_RESULT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Open TOU File.
        '''</summary>
        Friend Shared ReadOnly Property IDS_OPEN_TOU_FILE() As String
            Get
                Return ResourceManager.GetString("IDS_OPEN_TOU_FILE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Open Vector Diagram.
        '''</summary>
        Friend Shared ReadOnly Property IDS_OPEN_VECTOR_DIAGRAM() As String
            Get
                Return ResourceManager.GetString("IDS_OPEN_VECTOR_DIAGRAM", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Other.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Other() As String
            Get
                Return ResourceManager.GetString("IDS_Other", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pressure.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Pressure() As String
            Get
                Return ResourceManager.GetString("IDS_Pressure", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Profile Buffer Incomplete Column Infos.
        '''</summary>
        Friend Shared ReadOnly Property IDS_PROFILE_BUFFER_INCOMPLETE_COLUMN_INFOS() As String
            Get
                Return ResourceManager.GetString("IDS_PROFILE_BUFFER_INCOMPLETE_COLUMN_INFOS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Load profile step {0}.
        '''</summary>
        Friend Shared ReadOnly Property IDS_PROGRESS_LOAD_PROFILE_STEP() As String
            Get
                Return ResourceManager.GetString("IDS_PROGRESS_LOAD_PROFILE_STEP", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Please wait....
        '''</summary>
        Friend Shared ReadOnly Property IDS_PROGRESS_SPLASH_DEFAULT_TITLE() As String
            Get
                Return ResourceManager.GetString("IDS_PROGRESS_SPLASH_DEFAULT_TITLE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reserved.
        '''</summary>
        Friend Shared ReadOnly Property IDS_RESERVED() As String
            Get
                Return ResourceManager.GetString("IDS_RESERVED", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Session Unknown Configid.
        '''</summary>
        Friend Shared ReadOnly Property IDS_SESSION_UNKNOWN_CONFIGID() As String
            Get
                Return ResourceManager.GetString("IDS_SESSION_UNKNOWN_CONFIGID", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Session Unknown Deviceid.
        '''</summary>
        Friend Shared ReadOnly Property IDS_SESSION_UNKNOWN_DEVICEID() As String
            Get
                Return ResourceManager.GetString("IDS_SESSION_UNKNOWN_DEVICEID", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Session Unknown Firmware.
        '''</summary>
        Friend Shared ReadOnly Property IDS_SESSION_UNKNOWN_FIRMWARE() As String
            Get
                Return ResourceManager.GetString("IDS_SESSION_UNKNOWN_FIRMWARE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Steam.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Steam() As String
            Get
                Return ResourceManager.GetString("IDS_Steam", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Time Range Settings Error.
        '''</summary>
        Friend Shared ReadOnly Property IDS_TIME_RANGE_SETTINGS_ERROR() As String
            Get
                Return ResourceManager.GetString("IDS_TIME_RANGE_SETTINGS_ERROR", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Undefined.
        '''</summary>
        Friend Shared ReadOnly Property IDS_UNDEFINED() As String
            Get
                Return ResourceManager.GetString("IDS_UNDEFINED", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to s.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Unit_second() As String
            Get
                Return ResourceManager.GetString("IDS_Unit_second", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unknown command (ER23).
        '''</summary>
        Friend Shared ReadOnly Property IDS_UNKNOWN_COMMAND_ER23() As String
            Get
                Return ResourceManager.GetString("IDS_UNKNOWN_COMMAND_ER23", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unknown medium.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Unknown_medium() As String
            Get
                Return ResourceManager.GetString("IDS_Unknown_medium", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Warm water.
        '''</summary>
        Friend Shared ReadOnly Property IDS_Warm_water() As String
            Get
                Return ResourceManager.GetString("IDS_Warm_water", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Within Limit.
        '''</summary>
        Friend Shared ReadOnly Property IDS_WITHIN_LIMIT() As String
            Get
                Return ResourceManager.GetString("IDS_WITHIN_LIMIT", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
