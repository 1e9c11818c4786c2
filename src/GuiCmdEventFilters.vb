Imports System.Windows.Forms
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common

''' <summary>
''' Read/write command for event filters. The filter text comes from the first child field of
''' the attribute mapped to an "EventFilter" logical ID.
''' </summary>
Public Class GuiCmdEventFilters
    Inherits GuiCmdBaseReadWriteClass


    Private m_Dlg As dlgEventFilters = Nothing
    Private m_Filter As String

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

    <CLSCompliant(False)> _
    Public Property Filter() As String
        Get
            Return Me.m_Filter
        End Get
        Set(ByVal value As String)
            Me.m_Filter = value
        End Set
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

        m_Dlg = New dlgEventFilters(Me, Me.DlgTitle)

        Return m_Dlg

    End Function

    Protected Overrides Function SetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean
        Tracer.Trace("SetDlgData")
        ' InitData loads m_Filter before the dialog is filled from it and the header. Errors
        ' are only traced, and True is still returned.
        Try

            InitData()
            m_Dlg.SetDlgData(CmdHeader)

        Catch ex As Exception
            Tracer.Trace("ERROR: SetDlgData:  " & ex.ToString)
        End Try

        Return True

    End Function
#End Region
    Protected Overrides Function GetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean



        Dim Result As Boolean = True
        Try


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


                    If aLogicalName.StartsWith("EventFilter") Then
                    End If

                Next

            Catch ex As Exception
                Throw
            End Try

        Catch ex As Exception
            ' Failures, including any rethrown from the loop, are traced and reported as
            ' False.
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
        Dim lAttribute As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow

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

                lAttribute = CType(Me.CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet).Attributes.FindByAttributeName(aModelName)
                ' When several logical IDs begin with "EventFilter", the last one in mapping
                ' order sets m_Filter.
                If aLogicalName.StartsWith("EventFilter") Then
                    Me.m_Filter = lAttribute.ChildFields(0).FieldValue
                End If

            Next
            '
        Catch ex As Exception
            Throw
        End Try

    End Sub

    Protected Overrides Function CreateCmdHeader() As NORLANIA.dMAP110.Common.CmdDataSet

        Return New CmdHeaderTimeDateDataSet

    End Function

End Class
