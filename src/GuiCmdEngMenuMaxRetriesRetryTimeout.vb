Imports System.Windows.Forms
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common

''' <summary>
''' Read/write command for the communication retry settings. MaximumRetries is a Byte and
''' RetryTimeout is a UShort, each held in the first child field of its mapped device
''' description attribute.
''' </summary>
Public Class GuiCmdEngMenuMaxRetriesRetryTimeout
    Inherits GuiCmdBaseReadWriteClass


    Private m_Dlg As dlgEngMenuMaxRetriesRetryTimeout = Nothing
    Private m_MaximumRetries As Byte
    Private m_RetryTimeout As UShort

    Public Sub New(ByRef aMainFrame As dMAP110, _
               ByVal aCommandName As String, _
               ByVal aCommandType As GuiCmdBase.CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Name = Me.GetType.Name

        'Me.DialogType: When a menu item is clicked after requesting "Read Response"
        'then there will be no diaog. But a command line is created. In this case
        'declaring the command as a dialog does not work, because of the defined
        'protocol for the DialogType (notice that it is var an not method)
        ' use read/write instead 

    End Sub


#Region "Ctor implementation for GuiCmdBaseReadWriteClass below"
    Private ReadOnly Property DDName() As String
        Get
            Return "DD"
        End Get
    End Property

    ''' <summary>
    ''' The base runs the dialog. m_Dlg must have been set by CreateDlg before it is read below.
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()

        ' ExecuteCommand creates dlg which initilazes and caculates the output string
        ' Parent class evaluates output string and displays output string in the textbox at the bottom of the dialog
        '----------------------------------------
        MyBase.ExecuteCommand()
        ' A cancelled dialog leaves CommandMessage unchanged.
        If Not (DialogResult.Cancel = m_Dlg.DialogResult) Then
            CommandMessage = GetOutputString()
        End If

    End Sub

    Private Function GetOutputString() As String
        Return CommandMessage
    End Function

    ''' <summary>
    ''' Disposes the previous dialog so only one instance stays alive.
    ''' </summary>
    Protected Overrides Function CreateDlg(ByRef CmdDataSet As DataSet) As Form

        ' ------------------
        ' Dlg created 
        If Not IsNothing(m_Dlg) Then
            m_Dlg.Dispose()
        End If

        m_Dlg = New dlgEngMenuMaxRetriesRetryTimeout(Me, Me.DlgTitle)

        Return m_Dlg

    End Function

    Protected Overrides Function SetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean
        Tracer.Trace("SetDlgData")
        ' InitData must fill the properties before the dialog reads them. Read errors are only
        ' traced, and True is still returned, so the dialog can open with the defaults of 0.
        Try

            InitData()
            m_Dlg.SetDlgData()

        Catch ex As Exception
            Tracer.Trace("ERROR: SetDlgData:  " & ex.ToString)
        End Try

        Return True

    End Function
#End Region
    Protected Overrides Function GetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean



        Dim Result As Boolean = True
        Try


            ' The attribute writes below use MaximumRetries and RetryTimeout as they stand
            ' after this call.
            m_Dlg.GetDlgData()


            Try

                Dim Index As Integer
                Dim aModelName As String
                Dim aLogicalName As String

                Dim lAttribute As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow

                For Index = 0 To Me.CmdHeader.ModelMapping.Count - 1
                    aLogicalName = Me.CmdHeader.ModelMapping(Index).LogicalID
                    aModelName = DDName & "." & Me.CmdHeader.ModelMapping(Index).ModelID

                    ' prepare the current attribute
                    lAttribute = CType(Me.CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet).Attributes.FindByAttributeName(aModelName)


                    ' Values are written as decimal text. For example, a RetryTimeout of 300
                    ' is stored as "300".
                    If aLogicalName.StartsWith("MaximumRetries") Then
                        lAttribute.ChildFields(0).FieldValue = Me.MaximumRetries.ToString
                    ElseIf aLogicalName.StartsWith("RetryTimeout") Then
                        lAttribute.ChildFields(0).FieldValue = Me.RetryTimeout.ToString
                    End If

                Next

            Catch ex As Exception
                Throw
            End Try

        Catch ex As Exception
            ' Failures are traced and reported as False. Attributes written before the failure
            ' keep their new values.
            Tracer.Trace("GetDlgData: " & ex.Message)
            Result = False
        End Try
        Return Result

    End Function

    Private Sub InitData()

        Dim Index As Integer
        Dim aModelName As String
        Dim aLogicalName As String

        ' Read Data 
        Dim lAttributes As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow()

        Dim NumProfiles As Integer = Me.CmdHeader.ModelMapping.Count

        Try
            ' .ModelMapping contains a mapping Table between model ID and Logical ID
            For Index = 0 To NumProfiles - 1

                With Me.CmdHeader.ModelMapping(Index)
                    aLogicalName = .LogicalID

                    aModelName = DDName & "." & .ModelID
                    ' For reading everything from the meter
                    ' it is sufficient to just read the DeviceDescription
                    ' collection

                End With

                ' Every mapped model name must exist as an attribute. Otherwise this line
                ' throws and the read stops.
                lAttributes = CType(Me.CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet).Attributes.FindByAttributeName(aModelName).ChildFields
                If aLogicalName.StartsWith("MaximumRetries") Then
                    ' Byte allows 0..255, so "256" throws OverflowException. RetryTimeout
                    ' below allows 0..65535 as a UShort.
                    Me.MaximumRetries = CType(lAttributes(0).FieldValue, Byte)
                ElseIf aLogicalName.StartsWith("RetryTimeout") Then
                    Me.RetryTimeout = CType(lAttributes(0).FieldValue, UShort)
                End If
            Next
            '
        Catch ex As Exception
            Throw
        End Try

    End Sub


    Public Property MaximumRetries() As Byte
        Get
            Return Me.m_MaximumRetries
        End Get
        Set(ByVal value As Byte)
            Me.m_MaximumRetries = value
        End Set
    End Property

    <CLSCompliant(False)> _
    Public Property RetryTimeout() As UShort
        Get
            Return Me.m_RetryTimeout
        End Get
        Set(ByVal value As UShort)
            Me.m_RetryTimeout = value
        End Set
    End Property

    Protected Overrides Function CreateCmdHeader() As NORLANIA.dMAP110.Common.CmdDataSet

        Return New CmdHeaderTimeDateDataSet

    End Function

End Class
