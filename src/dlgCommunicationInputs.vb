''' <summary>
''' dlgCommunicationInputs
''' handles input of 8 switches.
''' 
''' there are 8 static checkboxes and 8 lables each
''' supports 1 to 8 switches during runtime
''' </summary>
Public Class dlgCommunicationInputs

    ' **************************************************************************
    ' * dMAP contstants
    ' **************************************************************************
    Private Const NUM_OF_CONTROL_INPUTS As Integer = 8

    ''' <summary>
    ''' A bound of 8 gives nine slots, but only 0 to 7 are filled and read.
    ''' </summary>
    Private m_chkBoxArray(8) As Control
    Private m_lblArray(8) As Control

    Private m_NumOfCtrInputs As Integer = NUM_OF_CONTROL_INPUTS

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' initialize array with checkboxes
        m_chkBoxArray(0) = Me.CheckBox1
        m_chkBoxArray(1) = Me.CheckBox2
        m_chkBoxArray(2) = Me.CheckBox3
        m_chkBoxArray(3) = Me.CheckBox4
        m_chkBoxArray(4) = Me.CheckBox5
        m_chkBoxArray(5) = Me.CheckBox6
        m_chkBoxArray(6) = Me.CheckBox7
        m_chkBoxArray(7) = Me.CheckBox8

        ' 2013-05-24, initialize array with labels
        m_lblArray(0) = Me.Label1
        m_lblArray(1) = Me.Label2
        m_lblArray(2) = Me.Label3
        m_lblArray(3) = Me.Label4
        m_lblArray(4) = Me.Label5
        m_lblArray(5) = Me.Label6
        m_lblArray(6) = Me.Label7
        m_lblArray(7) = Me.Label8
    End Sub

    ''' <summary>
    ''' displays only the number of needed controls
    ''' adjusts the dlg size
    ''' </summary>
    Private Sub dlgCommunicationInputs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Load reads m_NumOfCtrInputs, so SetDlgData must be called before the dialog is shown.
        ' Otherwise all eight inputs stay visible.
        If NUM_OF_CONTROL_INPUTS > m_NumOfCtrInputs Then

            Dim fi As Integer
            For fi = m_NumOfCtrInputs To NUM_OF_CONTROL_INPUTS - 1
                CType(m_chkBoxArray(fi), CheckBox).Hide()
                CType(m_lblArray(fi), Label).Hide()
            Next

            ' determine size change delta
            Dim ySize As Integer = Me.CheckBox2.Location.Y - Me.CheckBox1.Location.Y
            ySize = (NUM_OF_CONTROL_INPUTS - m_NumOfCtrInputs) * ySize

            ' handle special case 0 switches
            If m_NumOfCtrInputs = 0 Then
                ' With no inputs, a fixed shrink replaces the computed one, and OK is disabled so
                ' no empty result can be confirmed.
                ySize = 235
                Me.CmdOk.Enabled = False
            End If

            ' adjust dlg size
            Me.CmdOk.Location = New Point(Me.CmdOk.Location.X, Me.CmdOk.Location.Y - ySize)
            Me.CmdCancel.Location = New Point(Me.CmdCancel.Location.X, Me.CmdCancel.Location.Y - ySize)
            Me.GroupBox1.Size = New Size(Me.GroupBox1.Size.Width, Me.GroupBox1.Size.Height - ySize)
            Me.Size = New Size(Me.Size.Width, Me.Size.Height - ySize)
        End If
    End Sub

    ''' <summary>
    ''' sets title, group text, check states and labels of the inputs
    ''' </summary>
    ''' <param name="value">one char per input: "1", "0" or other</param>
    ''' <param name="aTitle"></param>
    ''' <param name="aLabelText"></param>
    ''' <param name="aGroup"></param>
    Public Sub SetDlgData(ByVal value As String, _
                          ByVal aTitle As String, _
                          ByVal aLabelText As String, _
                          ByVal aGroup As String, _
                          ByVal aIncControlInputs As Boolean)
        Me.Text = aTitle
        Me.GroupBox1.Text = aGroup

        ' set start label config
        Dim fCnt As Integer = 1
        Dim fDelta As Integer = 1

        ' determine number of inputs
        m_NumOfCtrInputs = value.Length
        If NUM_OF_CONTROL_INPUTS < m_NumOfCtrInputs Then
            m_NumOfCtrInputs = NUM_OF_CONTROL_INPUTS
        End If

        ' 2013-06-20, DMAP-232
        ' TMS & RES
        ' numbers (and consequently order) for inputs are
        ' different for PQM252 | PQM254
        If aIncControlInputs Then
            fCnt = 1
            fDelta = 1
        Else
            ' DMAP-232, reverse labels
            fCnt = m_NumOfCtrInputs
            fDelta = -1
        End If

        ' set checkboxes
        For i As Integer = 0 To m_NumOfCtrInputs - 1
            Dim ChkBox As CheckBox = CType(m_chkBoxArray(i), CheckBox)
            ' Any character other than "1" or "0" is shown as indeterminate.
            Select Case value.Substring(i, 1)
                Case "1"
                    ChkBox.Text = "1"
                    ChkBox.CheckState = System.Windows.Forms.CheckState.Checked
                Case "0"
                    ChkBox.Text = "0"
                    ChkBox.CheckState = System.Windows.Forms.CheckState.Unchecked
                Case Else
                    ChkBox.Text = "X"
                    ChkBox.CheckState = System.Windows.Forms.CheckState.Indeterminate
            End Select

            ' set label
            If Not String.IsNullOrEmpty(aLabelText) Then
                m_lblArray(i).Text = String.Format("{0} {1}", aLabelText, fCnt)
            End If
            fCnt = fCnt + fDelta
        Next
    End Sub

    ''' <summary>
    ''' creates one char per input which represents the check state
    ''' ("0" unchecked, "1" checked, "2" indeterminate)
    ''' </summary>
    ''' <remarks>return casts to m_NumOfInputs</remarks>
    Public Function GetDlgData() As String
        Dim RetStr As String = ""

        For i As Integer = 0 To m_NumOfCtrInputs - 1
            Dim x As CheckState = CType(m_chkBoxArray(i), CheckBox).CheckState
            Select Case x
                Case CheckState.Unchecked
                    RetStr = RetStr + "0"
                Case CheckState.Checked
                    RetStr = RetStr + "1"
                Case Else
                    ' Indeterminate always returns "2", whatever character was loaded. A loaded
                    ' "5" therefore comes back as "2". The result has m_NumOfCtrInputs characters,
                    ' never more than eight.
                    RetStr = RetStr + "2"
            End Select
        Next

        GetDlgData = RetStr
    End Function

    Private Sub CheckBox_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckStateChanged, _
                                                                                                        CheckBox2.CheckStateChanged, _
                                                                                                        CheckBox3.CheckStateChanged, _
                                                                                                        CheckBox4.CheckStateChanged, _
                                                                                                        CheckBox5.CheckStateChanged, _
                                                                                                        CheckBox6.CheckStateChanged, _
                                                                                                        CheckBox7.CheckStateChanged, _
                                                                                                        CheckBox8.CheckStateChanged

        ' This keeps each box text ("1", "0", "X") in step with its state, both for user clicks
        ' and for states set in SetDlgData.
        Dim chkbox As CheckBox = CType(sender, CheckBox)
        Select Case chkbox.CheckState
            Case CheckState.Checked
                chkbox.Text = "1"
            Case CheckState.Unchecked
                chkbox.Text = "0"
            Case CheckState.Indeterminate
                chkbox.Text = "X"
        End Select
    End Sub
End Class
