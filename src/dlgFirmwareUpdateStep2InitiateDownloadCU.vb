''' <summary>
''' Shows one step of a firmware update. It displays the current firmware and the image transfer
''' details, and lets the user choose how the new firmware is activated. Both constructors call
''' InitializeDialog after InitializeComponent, which sets the step text and creates the resource
''' manager that the write-only properties need, so those properties work only after construction.
''' Each property except ImageTransferStatus fills the value into the format string stored under its
''' label's Text resource key. GetFirmwareActivation turns the option buttons into an activation
''' type, and a size handler keeps the other group boxes as wide as the image information group.
''' </summary>
Public Class dlgFirmwareUpdateStep2InitiateDownloadCU
    Inherits dlgFirmwareUpdateBaseHorizontal

    ''' <summary>
    ''' Stays Nothing until InitializeDialog runs, and every formatting property setter dereferences
    ''' it, so a setter called earlier would throw a NullReferenceException.
    ''' </summary>
    Private m_Resource As System.ComponentModel.ComponentResourceManager = Nothing

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeDialog()
    End Sub

    ''' <summary>
    ''' Passes the step-2 dialog type to the base, then initializes the designer controls before
    ''' InitializeDialog writes to them.
    ''' </summary>
    Sub New(ByVal aSession As NORLANIA.MAP.Client.GUILayer.Windows.dMAPClientSession, ByRef aGuiCmd As GuiCmdBase)
        MyBase.New(FUPDialogTypes.FUPDlg_Step2InitiateDownload, aSession, aGuiCmd)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeDialog()
    End Sub

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()

        Me.lblStepInformation.Text = My.Resources.IDS_FUP_INFO_STEP_2

        ' Built from this form's own type, so keys such as "lblBinarySize.Text" resolve against
        ' this dialog's resources rather than the base class's.
        m_Resource = New System.ComponentModel.ComponentResourceManager(GetType(dlgFirmwareUpdateStep2InitiateDownloadCU))
    End Sub

    ''' <summary>
    ''' The resource text is used as a composite format with the value as argument {0}; for example,
    ''' a resource text "Version: {0}" with value "1.2" gives "Version: 1.2".
    ''' </summary>
    Public WriteOnly Property CurrentFirmwareIdentification() As String
        Set(ByVal value As String)
            ' Set current firmware identification
            lblCurrentFirmwareIdentification.Text = String.Format( _
                    m_Resource.GetString("lblCurrentFirmwareIdentification.Text"), _
                        value)
        End Set
    End Property
    Public WriteOnly Property FirmwareUpdateEnabled() As String
        Set(ByVal value As String)
            ' Set firmware update enabled
            lblFirmwareUpdateEnabled.Text = String.Format( _
                    m_Resource.GetString("lblFirmwareUpdateEnabled.Text"), _
                        value)
        End Set
    End Property
    Public WriteOnly Property ImageIdentification() As String
        Set(ByVal value As String)
            ' Set image identification 
            Me.lblImageIdentification.Text = String.Format( _
                    m_Resource.GetString("lblImageIdentification.Text"), _
                        value)
        End Set
    End Property
    Public WriteOnly Property BinarySize() As String
        Set(ByVal value As String)
            ' Set binary size
            lblBinarySize.Text = String.Format( _
                    m_Resource.GetString("lblBinarySize.Text"), _
                        value)
        End Set
    End Property
    Public WriteOnly Property ImageSignature() As String
        Set(ByVal value As String)
            ' Set image signature
            lblImageSignature.Text = String.Format( _
                    m_Resource.GetString("lblImageSignature.Text"), _
                       value)
        End Set
    End Property
    Public WriteOnly Property ImageSize() As String
        Set(ByVal value As String)
            ' Set image size
            Me.lblImageSize.Text = String.Format( _
                    m_Resource.GetString("lblImageSize.Text"), _
                        value)
        End Set
    End Property
    Public WriteOnly Property BlockSize() As String
        Set(ByVal value As String)
            ' Set block size
            Me.lblBlockSize.Text = String.Format( _
                    m_Resource.GetString("lblBlockSize.Text"), _
                       value)
        End Set
    End Property
    Public WriteOnly Property NumberOfBlocks() As String
        Set(ByVal value As String)
            ' Set number of blocks
            Me.lblNumberOfBlocks.Text = String.Format( _
                    m_Resource.GetString("lblNumberOfBlocks.Text"), _
                        value)
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other setters, the value is shown as given, with no format resource applied.
    ''' </summary>
    Public WriteOnly Property ImageTransferStatus() As String
        Set(ByVal value As String)
            ' Set image transfer status
            Me.lblImageTransferStatus.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Returns Act_undefined when neither option is checked; optImmediately is tested first, so it
    ''' wins if both report Checked.
    ''' </summary>
    Public Function GetFirmwareActivation() As GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes
        Dim FirmwareActivation As GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes = GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes.Act_undefined

        If optImmediately.Checked Then
            FirmwareActivation = GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes.Act_Immediately
        ElseIf optManually.Checked Then
            FirmwareActivation = GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes.Act_Manually
        End If

        Return FirmwareActivation
    End Function

    Private Sub grpImageInformation_SizeChanged(sender As System.Object, e As System.EventArgs) Handles grpImageInformation.SizeChanged
        ' Suspending layout lets the three width changes below apply in a single layout pass
        ' instead of one pass per group box.
        SuspendLayout()

        ' In this dialog, grpCurrentFirmwareVersion, grpTransferInformation and grpActivation 
        ' should be the same width as grpImageInformation.
        grpCurrentFirmwareVersion.Width = grpImageInformation.Width
        grpTransferInformation.Width = grpImageInformation.Width
        grpActivation.Width = grpImageInformation.Width

        ResumeLayout()
    End Sub
End Class
