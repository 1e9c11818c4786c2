Imports System.Collections.ObjectModel
Imports System.Windows
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF


''' <summary>
''' GuiCmd Billing period reset time feature
''' </summary>
Public Class GuiCmdIECBillingPeriodResetSettings
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Initializes a new instance of the <see cref="GuiCmdIECBillingPeriodResetSettings" /> class.
    ''' </summary>
    ''' <param name="aMainFrame">The dMAP110 object.</param>
    ''' <param name="aCommandName">Name of a command.</param>
    ''' <param name="aCommandType">Type of a command.</param>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        UseScrollView = False
    End Sub

    ''' <summary>
    ''' Initializes the feature.
    ''' </summary>
    ''' <param name="AFeatureTitle">The feature title.</param>
    ''' <returns>True if the initialization was successful; otherwise, false.</returns>
    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        'change names in the table for labels and device labels
        UpdateAllObjectsTable()
        GetModelReferences(CmdHeader.ModelMapping, Nothing)
        Dim Feature As IECBillingPeriodResetSettingFeature
        ' UpdateAllObjectsTable must run before GetAllObjectsList, because the list copies
        ' IDString and Description from the rows that method rewrites.
        Feature = New IECBillingPeriodResetSettingFeature(AFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping, Nothing), GetParameters(CmdHeader.Parameters), GetAllObjectsList, False)
        ' The local variable named Feature hides the property, so Me is needed to assign the
        ' property.
        Me.Feature = Feature
        Return True
    End Function

    ''' <summary>
    ''' Initializes the feature dialog.
    ''' </summary>
    Protected Overrides Sub InitFeatureDialog()

        MyBase.InitFeatureDialog()

        ' SizeToContent is Manual so the fixed sizes below are used. The dialog opens at 750 x 600
        ' and can shrink to 600 x 370.
        CType(MyBase.m_FeatureDlg, Window).SizeToContent = SizeToContent.Manual
        CType(m_FeatureDlg, FrameworkElement).MinHeight = 370
        CType(m_FeatureDlg, FrameworkElement).Height = 600
        CType(m_FeatureDlg, FrameworkElement).Width = 750
        CType(m_FeatureDlg, FrameworkElement).MinWidth = 600
    End Sub

    Protected Overrides Function CreateCmdHeader() As CmdDataSet
        Return New CmdHeaderBillingPeriodResetSettingsDataSet
    End Function

    ''' <summary>
    ''' This hides the base CmdHeader with a typed view. The cast only succeeds because
    ''' CreateCmdHeader creates this data set type.
    ''' </summary>
    Protected Function CmdHeader() As CmdHeaderBillingPeriodResetSettingsDataSet
        Return CType(MyBase.CmdHeader, CmdHeaderBillingPeriodResetSettingsDataSet)
    End Function

    ''' <summary>
    ''' Fills the specified table from CmdDataSet
    ''' </summary>
    ''' <returns>ObservableCollection(Of IECMeterObjectReference)</returns>
    Private Function GetAllObjectsList() As ObservableCollection(Of IECMeterObjectReference)
        ' The index passed for each row is its 0-based position in AllObjects. Each VirtualName
        ' must convert with CInt, or the loop throws.
        Dim AllObjectsTable As New ObservableCollection(Of IECMeterObjectReference)
        Dim i As Integer = 0
        For Each row In CmdHeader.AllObjects
            AllObjectsTable.Add( _
                    New IECMeterObjectReference(i, CInt(row.VirtualName), row.IDString, row.Description, String.Empty, row.LogicalName, False))
            i += 1
        Next
        Return AllObjectsTable
    End Function

    ''' <summary>
    ''' Updates the Device Description - Table all Objects with the information from the cache
    ''' </summary>
    Private Sub UpdateAllObjectsTable()
        ' The DeviceID is "K" only for model IDs starting with "K"; all others pass an empty
        ' string. ModelId must not be Nothing here.
        Dim DeviceID As String = String.Empty
        If WpfDeviceInformation.ModelId.StartsWith("K") Then
            DeviceID = "K"
        End If

        For Each row In CmdHeader.AllObjects
            Dim ObiscodeString As String = String.Empty
            Dim Description As String = String.Empty
            CommandAndTreeTextManager.GetDisplayListItemInfos(DeviceID, row.LogicalName, Description, ObiscodeString)
            ' This test reads the IDString from the data set before it is overwritten below, so
            ' the order matters. Matching rows get, for example, " - Virtual Name: 5" appended to
            ' their description.
            If row.IDString = "000000000000" Then
                Description &= " - Virtual Name: " & row.VirtualName
            End If
            ' The rows of the command header are changed in place, so the new texts remain for
            ' later use of the same header.
            row.IDString = ObiscodeString
            row.Description = Description
        Next
    End Sub

    ''' <summary>
    ''' Handles the post execute of the read command.
    ''' </summary>
    Protected Overrides Sub DoPostExecute_ReadCommand()

        MyBase.DoPostExecute_ReadCommand()
        ' Set after the base call, so the feature stays visible after a read.
        Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible
    End Sub

    ''' <summary>
    ''' Handles the post execute of the write command.
    ''' </summary>
    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        ' Set after the base call, so the feature stays visible after a write.
        Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible
    End Sub

End Class
