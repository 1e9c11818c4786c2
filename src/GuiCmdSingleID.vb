' Shows a single-identifier WPF feature for read or write commands and turns its value into the
' command's output message. InitFeature builds the feature from the command parameters, adding the
' command type and a post label, and records a device flag. After a read or write, the
' post-execute overrides call SetOutputText. It either fills a placeholder, formats battery values
' by feature label, or appends the plain or PIN identifier. A write command whose
' ADDITIONAL_OPTIONS is NoWrite raises an information exception after the base read.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.WPF


''' <summary>
''' GuiCmdSingleId
''' </summary>
Public Class GuiCmdSingleID
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Device flag copied in InitFeature. SetInnerOutputText uses it to choose between raw days and
    ''' a minute breakdown, and between two voltage scalings.
    ''' </summary>
    Private m_IsPicasso As Boolean = False

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' Kept so InitFeature can pass the command type to the feature as its CommandType
        ' parameter.
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

    Protected Overloads Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        Dim cmdPar As Dictionary(Of String, String) = GetCommandParameters()
        ' Add throws if the command parameters already hold a CommandType or PostLabel key.
        cmdPar.Add("CommandType", m_CommandType.ToString())
        cmdPar.Add("PostLabel", Me.GetDialogInfoText("PostLabel", ""))

        Feature = New SingleIDFeature(aFeatureTitle, WpfDeviceInformation, Me.MAP110Client, GetModelReferences(CmdHeader.ModelMapping, Nothing), cmdPar)

        ' Read commands get read-only visibility. Write commands stay editable until
        ' DoPostExecute_WriteCommand switches them to read.
        If Not IsNothing(Feature) AndAlso CommandTypes.ReadCmd = Me.CommandType Then
            Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Read
        End If

        m_IsPicasso = WpfDeviceInformation.IsPICASSO
        Return True

    End Function


    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Sizes the feature dialog to its content
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Overrides Protected Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        ' Set after the base setup so content-based sizing takes effect over it.
        m_FeatureDlg.SizeToContent = System.Windows.SizeToContent.WidthAndHeight
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Specialized method can be overridden when really necessary
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Overrides Protected Sub DoExecuteRead()
        MyBase.DoExecuteRead()

        ' The base read has already run. Only then is a write command with ADDITIONAL_OPTIONS
        ' equal to NoWrite stopped with an information-type exception carrying IDS_NoDevice.
        If CommandTypes.WriteCmd = CommandType Then
            Dim cmdPar As Dictionary(Of String, String) = GetCommandParameters()
            If cmdPar.ContainsKey("ADDITIONAL_OPTIONS") Then
                If "NoWrite" = cmdPar.Item("ADDITIONAL_OPTIONS") Then
                    Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Information)
                End If
            End If
        End If

    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Specialized method can be overridden when really necessary
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Overrides Protected Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()
        ' Output is appended only when the base reports no GUI-layer error.
        If Not Me.HasGuiLayerError Then
            SetOutputText()
        End If

    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Specialized method can be overridden when really necessary
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Overrides Protected Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        ' Switched to read-only before the error check, so this happens even after a failed write.
        Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Read
        If Not Me.HasGuiLayerError Then
            SetOutputText()
        End If
    End Sub

    Private Sub SetOutputText()
        Dim singleIdFeature As SingleIDFeature = DirectCast(Me.Feature, SingleIDFeature)
        ' DirectCast of Nothing yields Nothing, so a missing feature or view model adds no text.
        If Not IsNothing(singleIdFeature) Then
            Dim scm As SingleIDFeatureViewModel = DirectCast(singleIdFeature.FeatureControlViewModel, SingleIDFeatureViewModel)
            If Not IsNothing(scm) Then
                ' When the message holds the ?MyValue placeholder, every occurrence is replaced by
                ' the identifier and nothing else is appended.
                If -1 < Me.CommandMessage.IndexOf("?MyValue") Then
                    Me.CommandMessage = Me.CommandMessage.Replace("?MyValue", scm.SingleID)
                    Exit Sub
                End If

                ' Labels are matched exactly and case-sensitively. Any other label falls through
                ' to the plain or PIN append.
                If Me.Feature.Label.Equals("Battery Use Time") Then
                    'this is for a defined test program, don't change the description
                    Me.CommandMessage += vbTab & SetInnerOutputText(scm.SingleID)
                    Exit Sub
                ElseIf Me.Feature.Label.Equals("Battery Voltage") Then
                    Me.CommandMessage += vbTab & SetInnerOutputText(scm.SingleID) & " " & My.Resources.Resources.Unit_Voltage
                    Exit Sub
                End If

                ' With the PIN-code parameter set, the PIN identifier is shown instead of the
                ' plain one.
                If singleIdFeature.Param_PIN_CODE Then
                    Me.CommandMessage += vbTab & scm.PinCodeID
                Else
                    Me.CommandMessage += vbTab & scm.SingleID
                End If
            End If
        End If
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Formats the battery use time or battery voltage value
    ''' </summary>
    ''' <param name="aValue">Value used to set text</param>
    ''' <returns></returns>
    ''' --------------------------------------------------------------------------------
    Private Function SetInnerOutputText(aValue As String) As String
        ' Returns Nothing for a Nothing value. The CType conversions below throw for text that is
        ' not numeric, whichever branch is taken.
        Dim res As String = Nothing
        If aValue IsNot Nothing Then
            ' Splits a minute count. For example, 1505 gives mins 5, hours 25, days 1 and months
            ' 1, formatted as "1505 min (1d 1h 5min)". The variable named months fills the d slot
            ' and days fills the h slot.
            Dim mins As Integer = CType(aValue, Integer) Mod 60
            Dim hours As Integer = (CType(aValue, Integer) - mins) \ 60
            Dim days As Integer = hours Mod 24
            Dim months As Integer = (hours - days) \ 24
            ' Scales by 7.2/255. For example, 128 gives about 3.614, shown rounded to one decimal
            ' as 3.6.
            Dim tmpmean As Double = CType(aValue, Double) * 7.2 / 255
            ' The other scaling divides by 1000 to three decimals; for example, 3612 gives 3.612.
            Dim tmpmeas As Double = Math.Round(CType(aValue, Double) / 1000, 3)
            Dim tmpmean_round As Double = Math.Round(tmpmean, 1)


            ' Use-time branch: with the flag set, the raw value is shown as days; otherwise as
            ' minutes plus the breakdown.
            If Feature.Label.Equals("Battery Use Time") Then
                If m_IsPicasso = True Then
                    res = aValue & " days"
                Else
                    res = aValue & " min" + " (" + String.Format("{0}d {1}h {2}min", months.ToString, days.ToString, mins.ToString) + ")"
                End If
            Else
                ' Reached from SetOutputText only for the voltage label. Double.ToString follows
                ' the current culture, so the decimal separator may be a comma.
                If m_IsPicasso = True Then
                    res = String.Format("{0}", tmpmeas.ToString) & ""
                Else
                    res = String.Format("{0}", tmpmean_round.ToString) & ""
                End If
            End If
        End If

        Return res

    End Function


End Class
