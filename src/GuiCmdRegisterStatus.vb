' Runs the register status command. CreateCmdHeader supplies the CmdHeaderRegisterStatusDataSet
' that the typed CmdHeader property casts to. CreateDlg replaces any earlier dialog. SetDlgData
' first reads the status attribute into m_StatusValue through InitData, then passes the header to
' the dialog. GetDlgData lets the dialog collect its input, then walks the model mapping.
' ExecuteCommand runs the base execution and afterwards touches the message only if the dialog was
' not cancelled.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Client.GUILayer

''' <summary>
''' This triggers the command activation
''' </summary>
''' <remarks></remarks>
Public Class GuiCmdRegisterStatus
    Inherits GuiCmdBaseReadWriteClass

    Private m_Dlg As dlgRegisterStatus = Nothing
    ''' <summary>
    ''' Holds the status read by InitData and is exposed through StatusValue.
    ''' </summary>
    Private m_StatusValue As UInteger

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Me.Tracer.Name = Me.GetType.Name
    End Sub

    Protected Overrides Function CreateCmdHeader() As CmdDataSet
        Return New CmdHeaderRegisterStatusDataSet
    End Function

    Private ReadOnly Property DDName As String
        Get
            Return "DD"
        End Get
    End Property

    ''' <summary>
    ''' UInteger is not a CLS type, hence the attribute.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Property StatusValue() As UInteger
        Get
            Return Me.m_StatusValue
        End Get
        Set(ByVal Value As UInteger)
            Me.m_StatusValue = Value
        End Set
    End Property

    Public Overloads ReadOnly Property CmdHeader() As CmdHeaderRegisterStatusDataSet
        Get
            Return DirectCast(MyBase.CmdHeader, CmdHeaderRegisterStatusDataSet)
        End Get
    End Property

    Protected Overrides Sub ExecuteCommand()
        MyBase.ExecuteCommand()

        ' Needs m_Dlg to have been created by CreateDlg. GetOutputString returns CommandMessage
        ' itself, so the message from the base execution is kept.
        If (Not DialogResult.Cancel = Me.m_Dlg.DialogResult) Then
            Me.CommandMessage = Me.GetOutputString
        End If
    End Sub

    Private Function GetOutputString() As String
        Return Me.CommandMessage
    End Function


    Protected Overrides Function CreateDlg(ByRef CmdDataSet As System.Data.DataSet) As System.Windows.Forms.Form
        ' if a dialog exists, close it and start it new to ensure that data are disposed
        If Not IsNothing(Me.m_Dlg) Then
            Me.m_Dlg.Dispose()
        End If

        m_Dlg = New dlgRegisterStatus(Me, Me.DlgTitle)
        Return (m_Dlg)
    End Function

    Protected Overrides Function SetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Me.Tracer.Trace("SetDlgData")

        Try
            Me.InitData()

            Me.m_Dlg.SetDlgData(Me.CmdHeader)


        Catch ex As Exception
            Me.Tracer.Trace("ERROR: SetDlgData:  " & ex.ToString)
        End Try

        ' Returns True even when InitData or the dialog failed; those errors are only traced.
        Return (True)
    End Function

    Protected Overrides Function GetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Dim lRet As Boolean = True

        Try
            Me.m_Dlg.GetDlgData()

            Try

                Dim lAttributeName As String = Nothing
                Dim lAttribute As MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing


                ' For each mapping entry, the attribute name is "DD." plus the ModelID, so ModelID
                ' "Status1" looks up "DD.Status1" in the device description attributes.
                For ind As Integer = 0 To Me.CmdHeader.ModelMapping.Count - 1
                    Dim lDlgName As String = Me.CmdHeader.ModelMapping.Item(ind).LogicalID
                    lAttributeName = Me.DDName & "." & Me.CmdHeader.ModelMapping(ind).ModelID
                    lAttribute = CType(Me.CmdData, MAP.Common.DeviceDescriptionDataSet).Attributes.FindByAttributeName(lAttributeName)
                    If lDlgName.StartsWith("StatusValue") Then

                    End If
                Next
            Catch ex1 As System.Exception
                ' Rethrows to the outer handler, which traces the message and returns False.
                Throw
            End Try


        Catch ex As System.Exception
            Me.Tracer.Trace("GetDlgData: " & ex.Message)
            lRet = False
        End Try

        Return lRet
    End Function

    Private Sub InitData()
        Dim lAttributeName As String = Nothing
        Dim lAttribute As MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing


        lAttributeName = Me.DDName & "." & Me.CmdHeader.StatusValue.ModelID
        lAttribute = CType(Me.CmdData, MAP.Common.DeviceDescriptionDataSet).Attributes.FindByAttributeName(lAttributeName)
        ' Takes the first child field of the attribute. CUInt throws if the attribute is not found
        ' or the value is negative, non-numeric or above the UInteger range; SetDlgData catches
        ' this. Fractions round to even, so 2.5 becomes 2.
        m_StatusValue = CUInt(lAttribute.ChildFields.Item(0).FieldValue)

    End Sub
End Class
