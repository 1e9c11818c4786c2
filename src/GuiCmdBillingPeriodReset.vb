#Region " Imports "

Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.WPF.Parameter

#End Region

#Region "GuiCmdBillingPeriodReset"
''' <summary>
''' Command that shows the billing period reset dialog, picking the feature class by firmware.
''' </summary>
Public Class GuiCmdBillingPeriodReset
	Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Ctor"

    ''' <summary>
    ''' Ctor
    ''' </summary>
    ''' <param name="aMainFrame"></param>
    ''' <param name="aCommandName"></param>
    ''' <param name="aCommandType"></param>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
		'1st step: call constructor of Base class
		MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType
        ' The host uses a scroll view for this dialog.
        UseScrollView = True
    End Sub

#End Region

	'
	'ReadCmd, WriteCmd, PWCheckRead, PWCheckWrite..work like the others.
	'ExecCmd - no data to screen..Warning is shown and nothing written
	'StateCmd - doRead=yes and no data is shown.
	'TextCmd - a string value is shown on screen.
	'InputCmd - no dialog screen is shown, just doGui/doDB,
	'RegGUI - no operation in BL
	'StateGUI
	'
	'ReadCmd, WriteCmd, PWCheckRead, PWCheckWrite - real operation to BL
	'stateCmd - dialog with nothing more than a close button. override doExecuteCmd, doPostExecute

#Region "ChildDialoginit"


#End Region

#Region "Init"


#End Region

#Region "Feature"

	Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

		' Picasso firmware uses the V1 feature resolved by name; all other firmware builds
		' BillingPeriodResetFeature directly.
		If DeviceInfos.isPicassoFirmware() Then

			Feature = InitFeatureBase(aFeatureTitle, GetType(NORLANIA.E.Client.WPF.BillingPeriodResetFeatureV1).Name)
		Else
			Feature = New BillingPeriodResetFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters, False)
		End If

		' Feature can be Nothing here. Only ReadCmd makes it visible in the tree.
		If Not IsNothing(Feature) Then
            If CommandType = GuiCmdBase.CommandTypes.ReadCmd Then
                Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.VISIBLE
            End If
        End If

        Return True
    End Function
#End Region

#Region "FeatureDialog"

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.VISIBLE
    End Sub


#End Region

#Region "Feature Handling"

	Protected Overrides Sub PrepareWrite()
        ' Parameters are added to the header before the feature's changes are taken over.
        UpdateParameters()

        If DeviceInfos.isPicassoFirmware() Then

            ' CType throws InvalidCastException if Feature is another type. This branch accepts no
            ' changes.
            Dim FeatureDialog As NORLANIA.E.Client.WPF.BillingPeriodResetFeatureV1 = CType(Feature, NORLANIA.E.Client.WPF.BillingPeriodResetFeatureV1)

        Else
            Dim FeatureDialog As BillingPeriodResetFeature = CType(Feature, BillingPeriodResetFeature)
            FeatureDialog.AcceptAllChanges()

        End If
    End Sub


    Private Sub UpdateParameters()
        Dim aCommandParameters As Dictionary(Of String, String) = GetCommandParameters()
        ' Only exactly one parameter is passed on, and it must be keyed "CommandAction", otherwise
        ' KeyNotFoundException is thrown. Zero or several parameters add nothing.
        If aCommandParameters.Count = 1 Then
            CmdHeader.Parameters.AddParametersRow(CmdHeader.Command, "CommandAction", aCommandParameters("CommandAction"))
        End If
    End Sub

#End Region

End Class

#End Region
