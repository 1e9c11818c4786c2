' Extends the profile buffer selector so that a chosen From-To time range is validated and its
' error is shown on the To date. CreateModel builds the dMAP110 model, and the constructor keeps
' an event-bound, typed reference to it. UpdateGuiState writes the error text into that model, and
' the model's change event routes the text to the date selector.
Imports System.ComponentModel
Imports System.Windows.Controls
Imports System.Windows.Controls.RadioButton
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.OBIS

Public Class dMAP110ProfileBufferSelector1Control
    Inherits ProfileBufferSelector1Control

#Region "Fields"

    Private WithEvents m_dMAP110Model As dMAP110ProfileBufferSelector1Model = Nothing

#End Region

#Region "c'tor"

    Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_dMAP110Model = CType(m_Model, dMAP110ProfileBufferSelector1Model)
    End Sub

#End Region

#Region "Properties"

    Public Event RadioButtonAll_CheckedChanged As EventHandler

    Public Property FromToValidationError As String
        Get
            Return Model.FromToValidationError
        End Get
        Set(value As String)
            Model.FromToValidationError = value
        End Set
    End Property

    Protected ReadOnly Property Model As dMAP110ProfileBufferSelector1Model
        Get
            Return m_dMAP110Model
        End Get
    End Property

#End Region

#Region "Methods"

    Protected Overrides Sub CreateModel()
        m_Model = CType(New dMAP110ProfileBufferSelector1Model(), ProfileBufferSelector1Model)
    End Sub

    Protected Overrides Sub UpdateGuiState()
        MyBase.UpdateGuiState()

        If ctrlDateSelector.RadioButtonFromTo_Checked Then
            ' Equal bounds count as invalid, so From = To sets the message and only a To later
            ' than From clears it.
            If Selector1ParameterToValue <= Selector1ParameterFromValue Then
                Model.FromToValidationError = My.Resources.MAPMessages.IDS_TIME_RANGE_SETTINGS_ERROR
            Else
                Model.FromToValidationError = Nothing
            End If
        Else
            ' Without the From-To option no range applies, so any earlier error is cleared.
            Model.FromToValidationError = Nothing
        End If
    End Sub

    Private Sub m_dMAP110Model_FromToValidationErrorChanged(sender As Object, e As StringValueEventArgs) Handles m_dMAP110Model.FromToValidationErrorChanged
        ' A cleared error arrives as Nothing and is passed through unchanged.
        ctrlDateSelector.SetError_DateTimeTo(e.Value)
    End Sub

    Private Sub DateSelector_RadioButtonAll_CheckedChanged(sender As Object, e As EventArgs) Handles ctrlDateSelector.RadioButtonAll_CheckedChanged
        ' The original sender is forwarded rather than this control.
        RaiseEvent RadioButtonAll_CheckedChanged(sender, e)
    End Sub

#End Region


End Class
