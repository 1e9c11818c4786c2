#Region " Imports "

Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

#End Region

''' <summary>
''' Command that loads the test-output LED settings from the device description data set into
''' typed properties, which dlgTestOutputLED then shows and edits.
''' </summary>
Public Class GuiCmdTestOutputLED
    Inherits GuiCmdBaseReadWriteClass

#Region " Declarations "

    ''' <summary>
    ''' Kept between calls so CreateDlg can dispose the previous dialog and ExecuteCommand can
    ''' read the result of the one shown.
    ''' </summary>
    Private m_Dlg As dlgTestOutputLED = Nothing

    Private m_EnergyShown As Boolean

    Private m_PulseConstant As UInt32

    Private m_PulseLength As UInt16

    Private m_ReturnToActiveTimeout As UInt16

    Private m_Enabled As Boolean
#End Region

#Region " Constructor "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Constructor
    ''' </summary>
    ''' <param name="aMainFrame"></param>
    ''' <param name="aCommandName"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)

        ' Call the MyBase.New constructor in order to pass values to the class core.
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        ' Trace lines from this command carry the runtime type name.
        Tracer.Name = Me.GetType.Name

    End Sub

#End Region

#Region " Properties "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Name for device description path
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private ReadOnly Property DDName() As String
        Get
            ' Prefix for attribute lookups. A mapping with ModelID "Abc" is looked up as
            ' "DD.Abc".
            Return "DD"
        End Get
    End Property

#End Region

#Region "ReadWriteClass"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Derived from base class
    ''' </summary>
    ''' <remarks>
    '''     
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub ExecuteCommand()

        MyBase.ExecuteCommand()

        ' This reads m_Dlg, so CreateDlg must have run during the base call. On Cancel, the
        ' CommandMessage left by the base call is kept.
        If DialogResult.Cancel = m_Dlg.DialogResult Then Return

        CommandMessage = GetOutputString()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Returns the command output text
    ''' </summary>
    ''' <remarks>
    '''    
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Function GetOutputString() As String

        ' Returns CommandMessage as it stands, so the assignment in ExecuteCommand leaves the
        ' text unchanged.
        Return CommandMessage
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Will create and return the class specific dialog
    ''' </summary>
    ''' <param name="CmdDataSet"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Function CreateDlg(ByRef CmdDataSet As DataSet) As System.Windows.Forms.Form
        ' for clean up: release the resources that were allocated in previous use of this method  
        If Not IsNothing(m_Dlg) Then m_Dlg.Dispose()

        ' The dialog receives this command so it can read and write the properties below.
        m_Dlg = New dlgTestOutputLED(Me, DlgTitle)

        Return m_Dlg
    End Function

    ''' <summary>
    '''     Set dialog input data.  This class specific dialog settings are
    '''     done within this method.
    ''' </summary>
    ''' <param name="dlg">Class dialog displayed for user</param>
    ''' <param name="CmdDataSet">Command data set contaiing data which will be displayed by the dialog</param>
    ''' <returns>True if SetDlgData was successful</returns>
    ''' <remarks>
    '''     SetDlgMethod is called to set the contents of the dialog
    '''     to the parameters in the CMdata.
    ''' </remarks>
    Protected Overrides Function SetDlgData _
      (ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean

        Tracer.Trace("SetDlgData")

        Try
            'Initializes all our properties values
            InitData()

            ' Runs after InitData so the dialog copies values just read from the data set, not
            ' values from a previous run.
            m_Dlg.SetDlgData()

        Catch ex As Exception
            ' Failures are traced and False is returned, so the dialog is not shown with
            ' values that were not loaded.
            Tracer.Trace("ERROR: SetDlgData:  " & ex.ToString)
            Return False
        End Try

        Return True

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Gets the dialog data and puts it into the command data object
    ''' </summary>
    ''' <param name="dlg">The associated dialog with this class</param>
    ''' <param name="CmdDataSet">The class data object</param>
    ''' <returns>True if GetDlgData was successful</returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Function GetDlgData _
            (ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean

        Dim boolStatus As Boolean = True

        Try
            ' Call dlg function to get field values as strings.
            m_Dlg.GetDlgData()

            Try

                Dim attributeName As String = Nothing

                ' Any lookup failure in this loop, such as CmdData not being a
                ' DeviceDescriptionDataSet, is rethrown to the outer handler. That handler
                ' traces it and returns False.
                For i As Integer = 0 To CmdHeader.ModelMapping.Count - 1

                    Dim LogicalId As String = CmdHeader.ModelMapping.Item(i).LogicalID

                    attributeName = DDName & "." & CmdHeader.ModelMapping.Item(i).ModelID

                    Dim attributeRow As DeviceDescriptionDataSet.AttributeRow = CType(CmdData, DeviceDescriptionDataSet) _
                      .Attributes.FindByAttributeName(attributeName)

                Next

            Catch ex As Exception

                Throw

            End Try

        Catch ex As Exception
            ' Only the message is traced here; the stack trace is dropped.
            Tracer.Trace("GetDlgData: " & ex.Message)
            boolStatus = False
        End Try

        Return boolStatus
    End Function

#End Region

#Region " Methods "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Initializes our property variables
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub InitData()

        Dim attributeName As String = Nothing
        Dim logicalID As String = Nothing
        Dim cmdHeaderCount As Integer = CmdHeader.ModelMapping.Count

        Try
            ' Iterate through the command header model mapping and obtain the 
            ' reference to the associated records from the command table.
            For index As Integer = 0 To cmdHeaderCount - 1
                'Command Header model mapping row
                logicalID = CmdHeader.ModelMapping.Item(index).LogicalID

                attributeName = DDName & "." & CmdHeader.ModelMapping.Item(index).ModelID

                ' If no attribute has this name, FindByAttributeName gives Nothing and reading
                ' ChildFields throws. Properties later in the loop then keep their earlier
                ' values.
                Dim fieldsRows As DeviceDescriptionDataSet.FieldsRow() = CType(CmdData, DeviceDescriptionDataSet) _
                  .Attributes.FindByAttributeName(attributeName).ChildFields

                ' Matching is by prefix, so "EnergyShown2" also sets EnergyShown. None of the
                ' five prefixes is a prefix of another, so branch order does not change which
                ' branch matches. Unmatched IDs are skipped.
                If logicalID.StartsWith("EnergyShown") Then

                    ' Only the first child field is read. A value that cannot be converted
                    ' throws InvalidCastException.
                    EnergyShown = CBool(fieldsRows(0).FieldValue)

                ElseIf logicalID.StartsWith("PulseConstant") Then

                    ' CUInt rounds halves to even ("2.5" becomes 2) and throws
                    ' OverflowException below 0 or above 4294967295.
                    PulseConstant = CUInt(fieldsRows(0).FieldValue)

                ElseIf logicalID.StartsWith("PulseLength") Then

                    ' CUShort throws OverflowException below 0 or above 65535.
                    PulseLength = CUShort(fieldsRows(0).FieldValue)

                ElseIf logicalID.StartsWith("ReturnToActiveTimeout") Then


                    ReturnToActiveTimeout = CUShort(fieldsRows(0).FieldValue)

                ElseIf logicalID.StartsWith("Enabled") Then


                    Enabled = CBool(fieldsRows(0).FieldValue)
                End If
            Next
        Catch ex As Exception
            ' Rethrown unchanged so that SetDlgData traces it with the stack.
            Throw
        End Try

    End Sub

#End Region

#Region " Properties "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     EnergyShown
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Property EnergyShown() As Boolean
        Get
            Return m_EnergyShown
        End Get
        Set(ByVal value As Boolean)
            m_EnergyShown = value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     PulseConstant
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    <CLSCompliant(False)>
    Public Property PulseConstant() As UInt32
        Get
            Return m_PulseConstant
        End Get
        Set(ByVal value As UInt32)
            m_PulseConstant = value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     PulseLength
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    <CLSCompliant(False)>
    Public Property PulseLength() As UInt16
        Get
            Return m_PulseLength
        End Get
        Set(ByVal value As UInt16)
            m_PulseLength = value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ReturnToActiveTimeout
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    <CLSCompliant(False)>
    Public Property ReturnToActiveTimeout() As UInt16
        Get
            Return m_ReturnToActiveTimeout
        End Get
        Set(ByVal value As UInt16)
            m_ReturnToActiveTimeout = value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Enabled
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Property Enabled() As Boolean
        Get
            Return m_Enabled
        End Get
        Set(ByVal value As Boolean)
            m_Enabled = value
        End Set
    End Property

#End Region

#Region "CmdData"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Instantiates the CmdHeader member with the appropriate 
    '''     command header dataset that will be used by this command.
    ''' </summary>
    ''' <returns>Command header dataset</returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Function CreateCmdHeader() As Global.NORLANIA.dMAP110.Common.CmdDataSet
        ' InitData and GetDlgData iterate the ModelMapping rows of the header created here.
        Return New Global.NORLANIA.dMAP110.Common.CmdHeaderTimeDateDataSet
    End Function

#End Region

End Class
