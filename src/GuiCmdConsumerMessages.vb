' Lets the user edit a consumer display message and moves it between the dialog and the device
' description data. SetDlgData calls InitData, which sets the dialog's message limit from
' MaxDisplayMessageSize. For each model mapping whose logical ID starts with DisplayMessage,
' InitData hands the first child field of the matching "DD."-prefixed attribute and the dialog
' text to the hex-to-ASCII helper. GetDlgData runs the reverse conversion and pads the field with
' '0' to twice MaxPaddedMessageSize. GetOutputString returns CommandMessage unchanged.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Common

Public Class GuiCmdConsumerMessages
    Inherits GuiCmdBaseReadWriteClass

    Private m_Dlg As dlgConsumerMessages = Nothing
    ''' <summary>
    ''' Joined with a dot to each ModelID to form the attribute name, so ModelID Msg gives DD.Msg.
    ''' </summary>
    Private ReadOnly Property DDName() As String
        Get
            Return "DD"
        End Get
    End Property

    Public Sub New(ByRef aMainFrame As dMAP110, _
                   ByVal aCommandName As String, _
                   ByVal aCommandType As NORLANIA.dMAP110.Client.Forms.GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Name = Me.GetType.Name
    End Sub

    Protected Overrides Sub ExecuteCommand()
        MyBase.ExecuteCommand()
        If Windows.Forms.DialogResult.Cancel <> m_Dlg.DialogResult Then
            Me.CommandMessage = GetOutputString()
        End If
    End Sub

    Private Function GetOutputString() As String
        Dim retval As String = Nothing
        retVal = Me.CommandMessage
        Return retVal
    End Function

    Protected Overrides Function CreateDlg(ByRef CmdDataSet As System.Data.DataSet) As System.Windows.Forms.Form

        ' A dialog left from an earlier run is disposed before the new one is created.
        If Not IsNothing(Me.m_Dlg) Then
            Me.m_Dlg.Dispose()
        End If

        Me.m_Dlg = New dlgConsumerMessages()

        Return Me.m_Dlg
    End Function

    ''' <summary>
    ''' Returns False when InitData fails; the error is traced.
    ''' </summary>
    Protected Overrides Function SetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        ' The base SetDlgData is not called; only InitData fills the dialog.
        Tracer.Trace("SetDlgData")

        Try
            InitData()

        Catch ex As Exception
            Tracer.Trace("ERROR: SetDlgData:  " + ex.ToString)
            Return False
        End Try
        Return True

    End Function

    Protected Overrides Function GetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Dim bOK As Boolean = True

        Try
            Try
                Dim modelVarWord As String = Nothing
                Dim logicalVarWord As String = Nothing
                Dim devAttribute As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
                ' Every mapping's attribute is looked up, but only DisplayMessage logical IDs are
                ' written.
                Dim numberOfModelVariables As Integer = CmdHeader.ModelMapping.Count
                For iModel As Integer = 0 To numberOfModelVariables - 1
                    'Variable 
                    logicalVarWord = CmdHeader.ModelMapping.Item(iModel).LogicalID
                    modelVarWord = (Me.DDName & ".") + CmdHeader.ModelMapping.Item(iModel).ModelID
                    devAttribute = CType(Me.CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet).Attributes.FindByAttributeName(modelVarWord)

                    If logicalVarWord.StartsWith("DisplayMessage") Then
                        'Display Message
                        ExtString.ConvertAsciiTextToHexStream(Me.m_Dlg.txtMessage.Text, devAttribute.ChildFields(0).FieldValue, 0, False, False, 0)
                        ' Each byte takes two hex characters, so MaxPaddedMessageSize 32 gives 64
                        ' characters and a 10-character stream gets 54 '0' appended; PadRight
                        ' never shortens a longer stream.
                        devAttribute.ChildFields(0).FieldValue = devAttribute.ChildFields(0).FieldValue.PadRight(CInt(CmdHeader.Parameters.FindByLabel("MaxPaddedMessageSize").StringValue) * 2, "0"c)
                        Continue For

                    End If
                Next
            Catch ex As Exception
                ' The rethrow reaches the outer handler, which traces the message and returns
                ' False.
                Throw
            End Try
        Catch ex As Exception
            Tracer.Trace("GetDlgData: " + ex.Message)
            bOK = False
        End Try
        Return bOK
    End Function

    Private Sub InitData()
        Dim modelVarWord As String = Nothing
        Dim logicalVarWord As String = Nothing
        Dim devAttribute As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim numberOfModelVariables As Integer = CmdHeader.ModelMapping.Count

        ' CInt throws here on non-numeric parameter text, before the loop runs.
        Me.m_Dlg.MaxMessageLength = CInt(CmdHeader.Parameters.FindByLabel("MaxDisplayMessageSize").StringValue)

        Dim childFields As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow()
        Try
            For iModel As Integer = 0 To numberOfModelVariables - 1
                'Variable 
                logicalVarWord = CmdHeader.ModelMapping.Item(iModel).LogicalID
                modelVarWord = (Me.DDName & ".") + CmdHeader.ModelMapping.Item(iModel).ModelID
                devAttribute = CType(Me.CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet).Attributes.FindByAttributeName(modelVarWord)
                ' ChildFields is read for every mapping, so each mapped attribute must exist, even
                ' for non-message variables, or this line throws.
                childFields = devAttribute.ChildFields

                'get values 
                If logicalVarWord.StartsWith("DisplayMessage") Then
                    'Display Message
                    ExtString.ConvertHexStreamToAsciiText(childFields(0).FieldValue, Me.m_Dlg.txtMessage.Text, 0, False, False)
                    Continue For
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Protected Overrides Function CreateCmdHeader() As NORLANIA.dMAP110.Common.CmdDataSet
        Return New CmdHeaderTimeDateDataSet
    End Function

End Class
