' Backs the billing values command with a WPF feature, choosing BillingValuesFeatureV2 when the
' device model passes the E355 family check and BillingValuesFeature otherwise. After a device
' read, DoPostExecute_ReadCommand builds the dialog, marks the feature LOADED, lets its view model
' load data and may reload the device model description. When opened from a file,
' LoadChildDialogData loads the device description, rebuilds the device info and converter, runs
' InitFeature and wraps the feature control in a host window. The three property overrides prefer
' the feature's device information and fall back to the base values.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Server.ThreadedExecution
Imports NORLANIA.dMAP110.Common
Imports System.Windows
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Server

Public Class GuiCmdBillingValuesWpf
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructors"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = True 'StarWars DE3K-5306 fixed by StarWars DE3K-5716 fix ..

        HasOwnToolbar = True
    End Sub

#End Region

#Region "InitFeature Methods"
    ''' <summary>
    ''' Instantiates the device doc feature
    ''' </summary>
    ''' <param name="aFeatureTitle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        ' This goes through the DeviceModelID override below, so when a Feature already exists and
        ' DeviceInfos reports Vader firmware, the text checked is the formatted
        ' "<COSEM_MODEL_INFO_TEXT> (<ModelId>)" and not the bare model ID.
        Dim lDeviceModelID As String = DeviceModelID
        If Not String.IsNullOrEmpty(lDeviceModelID) Then
            ' Both branches pass identical constructor arguments; only the feature class differs.
            If WpfDeviceInformation.IsE355Family(lDeviceModelID, 1, 1) Then
                Feature = New BillingValuesFeatureV2(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping, Nothing), GetParameters(CmdHeader.Parameters))
            Else
                Feature = New BillingValuesFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping, Nothing), GetParameters(CmdHeader.Parameters))
            End If



        End If
        ' Returns True even when the model ID was empty and Feature was left unassigned, so
        ' callers can't use the result to know that a feature exists.
        Return True


    End Function

    ''' <summary>
    ''' The base read post-processing isn't called here; the dialog is built first so the feature
    ''' and its view model exist before visibility is set and LoadData runs.
    ''' </summary>
    Protected Overrides Sub DoPostExecute_ReadCommand()
        InitDialog()
        SetNewChildDialog(False)
        Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.LOADED
        If Feature.FeatureControlViewModel IsNot Nothing Then
            Feature.FeatureControlViewModel.LoadData()
        End If
        'Show the proper unit based on the device ID and model ID
        'StarWars DE3K-5757
        LoadDefaultDeviceDescriptionBasedOnDeviceId()
    End Sub


    ''' <summary>
    ''' Runs only when the client has no last device info or its ModelId differs from the command's
    ''' model. For example, last ModelId "A" and DDModelID "B" loads model "B" as an RMD description
    ''' into a fresh dataset. The mapping is refreshed with that dataset, CheckNewDevice runs, and
    ''' the mapping is then refreshed with the command's own description, so that one is applied
    ''' last. CType throws if CmdData holds some other type.
    ''' </summary>
    Private Sub LoadDefaultDeviceDescriptionBasedOnDeviceId()
        Dim lDevDescTemp As DeviceDescriptionDataSet = CType(CmdData, DeviceDescriptionDataSet)
        If lDevDescTemp IsNot Nothing Then
            If (MAP110Client.oLastDeviceInfo Is Nothing OrElse MAP110Client.oLastDeviceInfo.ModelId <> lDevDescTemp.SingletonDD.DDModelID) Then
                Dim lNewDeviceTypeDD As New DeviceDescriptionDataSet
                DeviceDescriptionFileUtility.LoadModel(lDevDescTemp.SingletonDD.DDModelID, Nothing, lDevDescTemp.SingletonDD.DDFirmware, DeviceDescriptionDataSet.ModelTypes.RMD, lDevDescTemp.SingletonDD.DDCalendarObject, 0, DeviceDescriptionFileUtility.TemplatesReloadingModes.No_Register_Overwrite, lNewDeviceTypeDD, Me.Tracer, Nothing, Nothing, Nothing, True, False, False)
                MAP110Client.BlCommandManager.RefreshDeviceMappingDataSet(lNewDeviceTypeDD)
                'Star Wars DE2K-41200 Fixed
                MAP110Client.CheckNewDevice(Me)
                MAP110Client.BlCommandManager.RefreshDeviceMappingDataSet(lDevDescTemp) 'This is redundant, CheckNewDevice already calls this function.
                lNewDeviceTypeDD = Nothing
            End If
        End If
    End Sub



    ''' <summary>
    ''' A missing loader or model dataset returns False. Error text from the loader fills the prompt
    ''' and title, falling back to the file-open title, but loading still continues.
    ''' </summary>
    Public Overrides Function LoadChildDialogData(ByVal aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean
        Dim success As Boolean = False
        If aCommandDataLoader Is Nothing Then
            aErrorPrompt = My.Resources.MAPMessages.IDS_INVALID_FILE_DATA
            aErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
            success = False
            Return success
        End If

        If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorText) Then
            aErrorPrompt = aCommandDataLoader.ErrorText
            If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorTitle) Then
                aErrorTitle = aCommandDataLoader.ErrorTitle
            Else
                aErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
            End If
        End If


        If aCommandDataLoader.ModelDataSet IsNot Nothing Then
            Dim lDeviceDD As DeviceDescriptionDataSet = MAP110Client.ActiveDocument.DeviceDescription
            Dim loadedDDSuccessfully As Boolean = DeviceDescriptionDocument.Open(aCommandDataLoader.FileName, lDeviceDD, Me.Tracer, 0, Nothing, Nothing)
            If loadedDDSuccessfully Then
                Dim lTempWpfHost As New WPFHost(False)
                ' Every attribute of the opened description is marked Selected before the feature
                ' is built from it.
                For Each attributeRow As DeviceDescriptionDataSet.AttributesRow In lDeviceDD.Attributes
                    attributeRow.Selected = True
                Next

                DeviceInfos = New NORLANIA.MAP.Common.DeviceInformation(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID,
                              Nothing, Nothing, Nothing, Nothing)
                WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID,
                              Nothing, Nothing, Nothing, Nothing, lDeviceDD)
                ' The converter has to be loaded into CmdHeader before InitFeature, which reads
                ' CmdHeader.ModelMapping and CmdHeader.Parameters.
                MAP110Client.BlCommandManager.LoadConverterToCmdHeader(CmdHeader, DeviceInfos, True)

                InitFeature(GetCommandTitle())
                Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.READ
                Feature.LoadFeatureControl()
                lTempWpfHost.WPFElementHost.Child = Feature.FeatureControl

                ' Only a read command gets a child dialog and a True result; any other command
                ' type returns False without setting error text.
                Select Case CommandType
                    Case GuiCmdBase.CommandTypes.ReadCmd
                        lTempWpfHost.PanelButtons.Visible = False
                        NewChildDialog = lTempWpfHost

                        success = True
                End Select

            End If
        End If

        Return success
    End Function


    Public Overrides ReadOnly Property DlmsDeviceId As String
        Get
            Dim lReturn As String = Nothing
            If Feature IsNot Nothing AndAlso Feature.DeviceInformation IsNot Nothing Then
                lReturn = Feature.DeviceInformation.DlmsDeviceId
            Else
                lReturn = MyBase.DlmsDeviceId
            End If
            Return lReturn
        End Get
    End Property

    ''' <summary>
    ''' Example: with Vader firmware and ModelId "X", this returns "&lt;COSEM_MODEL_INFO_TEXT&gt;
    ''' (X)"; without a Feature it falls back to the base value.
    ''' </summary>
    Public Overrides ReadOnly Property DeviceModelID As String
        Get
            Dim lReturn As String = Nothing
            If Feature IsNot Nothing AndAlso DeviceInfos IsNot Nothing AndAlso DeviceInfos.isVaderFirmware Then
                lReturn = String.Format("{0} ({1})", COSEM_MODEL_INFO_TEXT, DeviceInfos.ModelId)
            Else
                lReturn = MyBase.DeviceModelID
            End If
            Return lReturn
        End Get
    End Property

    Public Overrides ReadOnly Property DeviceMeterType As String
        Get
            Dim lReturn As String = Nothing
            If Feature IsNot Nothing AndAlso Feature.DeviceInformation IsNot Nothing Then
                ' Wraps the meter type in parentheses, as in "(type)"; the CType throws if
                ' DeviceInformation isn't a WpfDeviceInfo.
                lReturn = String.Format("({0})", CType(Feature.DeviceInformation, NORLANIA.dMAP110.Common.WpfDeviceInfo).GetMeterType)
            Else
                lReturn = MyBase.DeviceMeterType
            End If
            Return lReturn
        End Get
    End Property

#End Region

End Class
