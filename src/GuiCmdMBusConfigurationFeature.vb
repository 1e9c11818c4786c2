' Picks and creates the WPF feature behind the M-Bus configuration dialog, based on the device's
' firmware and model id. Picasso firmware devices get their feature from
' InitMBusConfigurationPicasso, which looks up the feature type and builds it by reflection; all
' other devices go through the base class InitFeatureBase. For read commands the created feature
' is hidden. The result is stored in Feature, and InitFeature returns True even when no feature
' could be created.
Imports NORLANIA.dMAP.Client.WPF

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.Client
Imports NORLANIA.dMAP.Client.GUILayer

Public Class GuiCmdMBusConfigurationFeature
	Inherits GuiCmdWpfFeatureDialogBaseClass

	Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
		MyBase.New(aMainFrame, aCommandName, aCommandType)

	End Sub

Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean

		GetParameters(CmdHeader.Parameters)
		
		' Creating a Wpf feature
		Dim lFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature = Nothing
           ' Picasso devices are split three ways (Lanterel, E360 prefix, other); non-Picasso
           ' devices are split by model id into the V2 feature or the plain one.
           If DeviceInfos.isPicassoFirmware Then
			' The Lanterel check comes before the E360 prefix check, so a Lanterel device with
			' an E360 model id still gets MultiUtilityFeature.
			If DeviceInfos.isLanterelFirmware Then
				lFeature = InitMBusConfigurationPicasso(AFeatureTitle, GetType(NORLANIA.E360K.Client.WPF.MultiUtilityFeature).Name)
			ElseIf WpfDeviceInformation.ModelId.StartsWith("E360") Then
                   lFeature = InitMBusConfigurationPicasso(AFeatureTitle, GetType(NORLANIA.E.Client.WPF.MBusDeviceExpandFeatureV1).Name)
			Else
				lFeature = InitMBusConfigurationPicasso(AFeatureTitle, GetType(NORLANIA.dMAP.Client.WPF.MBusDeviceExpandFeature).Name)
			End If
		Else
			' Prefix match: a model id such as "V4812" gets the V2 feature. The next test needs
			' exact ids, so "V910302" falls through to the plain feature.
			If WpfDeviceInformation.ModelId.StartsWith("V43") OrElse WpfDeviceInformation.ModelId.StartsWith("V48") OrElse WpfDeviceInformation.ModelId.StartsWith("V65") OrElse WpfDeviceInformation.ModelId.StartsWith("V68") Then
				lFeature = InitFeatureBase(AFeatureTitle, GetType(NORLANIA.dMAP.Client.WPF.MBusDeviceExpandFeatureV2).Name)

			ElseIf String.Equals(WpfDeviceInformation.ModelId, "V910301") OrElse
                   String.Equals(WpfDeviceInformation.ModelId, "V910000") OrElse
                   String.Equals(WpfDeviceInformation.ModelId, "V930301") OrElse
                   String.Equals(WpfDeviceInformation.ModelId, "V930000") Then
                   lFeature = InitFeatureBase(AFeatureTitle, GetType(NORLANIA.dMAP.Client.WPF.MBusDeviceExpandFeatureV2).Name)
			Else
				lFeature = InitFeatureBase(AFeatureTitle, GetType(NORLANIA.dMAP.Client.WPF.MBusDeviceExpandFeature).Name)
			End If

		End If

		' lFeature is Nothing when the type lookup or construction failed; Feature is then set to
		' Nothing and True is still returned.
		If Not IsNothing(lFeature) Then
			If CommandTypes.ReadCmd = CommandType Then
				lFeature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Hidden
			End If
		End If

		Me.Feature = lFeature

		Return True
	End Function

       Private Function InitMBusConfigurationPicasso(ByVal aFeatureTitle As String, aFeatureClassName As String) As DeviceDocFeature
           Dim lFeature As DeviceDocFeature = Nothing

           Me.m_DeviceInfo.SpecificDeviceAssemblyList.Clear()

           ' If no type is found for this model id and class name, nothing is created and the
           ' method returns Nothing.
           Dim lFeatureType As Type = LookUpFeatureType(DeviceInfos.ModelId, aFeatureClassName)
           If Not IsNothing(lFeatureType) Then
               Try
                   ' Activator picks the constructor matching these five arguments. TryCast yields
                   ' Nothing if the object is not a DeviceDocFeature.
                   lFeature = TryCast(Activator.CreateInstance(lFeatureType, aFeatureTitle,
                                                       WpfDeviceInformation, MAP110Client,
                                                       GetModelReferences(CmdHeader.ModelMapping, Nothing),
                                                       GetCommandParameters()), DeviceDocFeature)
               Catch ex As Exception
                   ' Construction failures are only traced, not rethrown. A throwing constructor
                   ' arrives wrapped in a TargetInvocationException, so ex.Message is the
                   ' wrapper's message.
                   Trace.WriteLine(String.Format("Error on initiating Feature:  {0}  ({1})", lFeatureType.ToString(), DeviceInfos.ModelId))
                   Trace.WriteLine("ExceptionInfo: " + ex.Message)
               End Try
           End If

           Return lFeature
       End Function

   End Class
