Imports System.ComponentModel
Imports System.Globalization
Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Range selection of a profile buffer read ("selector 1"): the restricting capture object,
    ''' shown in gboRestrictingObject, and the date selector. The state lives in a
    ''' ProfileBufferSelector1Model that derived controls may replace in CreateModel.
    ''' </summary>
    Public Class ProfileBufferSelector1Control
        Inherits UserControl

        Public Event IsSelector1ValidChanged As EventHandler(Of BooleanValueEventArgs)

        ''' <summary>
        ''' Assigning a model, also inside CreateModel, attaches m_Model_IsSelector1ValidChanged, so
        ''' a replacement model's validity changes are forwarded too.
        ''' </summary>
        Protected WithEvents m_Model As ProfileBufferSelector1Model = Nothing
        Public WithEvents ctrlDateSelector As ProfileBufferDateSelectorControl
        Protected WithEvents gboRestrictingObject As GroupBox
        Protected WithEvents errRestrictingObject As ErrorProvider
        Protected lblRestrictingObject As Label

        ''' <summary>
        ''' Guards ctrlDateSelector_SelectionChanged against re-entry while UpdateGuiState runs.
        ''' </summary>
        Private m_UpdatingGui As Boolean = False

        Public Sub New()
            MyBase.New()
            ' CreateModel is overridable and runs from the base constructor, before a derived
            ' class's field initializers and constructor body, so an override must not rely on its
            ' own fields. If it leaves m_Model Nothing, the base model is used.
            CreateModel()
            If IsNothing(m_Model) Then
                m_Model = New ProfileBufferSelector1Model()
            End If

            gboRestrictingObject = New GroupBox() With {.Text = "Restricting object", .Dock = DockStyle.Top, .Height = 44, .Visible = False}
            lblRestrictingObject = New Label() With {.AutoSize = True, .Location = New Point(8, 18)}
            gboRestrictingObject.Controls.Add(lblRestrictingObject)
            errRestrictingObject = New ErrorProvider() With {.BlinkStyle = ErrorBlinkStyle.NeverBlink}
            ctrlDateSelector = New ProfileBufferDateSelectorControl() With {.Dock = DockStyle.Fill}

            ' Docking is laid out from the last added control to the first, so the Top group box
            ' (added second) is placed first and the Fill date selector takes the space below it;
            ' changing the add order changes this layout.
            Me.Controls.Add(ctrlDateSelector)
            Me.Controls.Add(gboRestrictingObject)
            Me.Size = New Size(260, 210)
            ' Copies the initial date selector state (all entries, today to tomorrow) into the
            ' model. The model stays invalid because no restricting field is set yet.
            TakeSelection()
        End Sub

        ''' <summary>Creates m_Model; derived controls store their own model type.</summary>
        Protected Overridable Sub CreateModel()
            m_Model = New ProfileBufferSelector1Model()
        End Sub

#Region "Properties"

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Selector1ParameterField As DeviceDescriptionDataSet.FieldsRow
            Get
                Return m_Model.Selector1ParameterField
            End Get
            Set(value As DeviceDescriptionDataSet.FieldsRow)
                ' The model revalidates and writes the selection into the field's attribute and
                ' range children on every assignment, even of the same row.
                ' IsSelector1ValidChanged can therefore be raised before the label below is
                ' updated.
                m_Model.Selector1ParameterField = value
                errRestrictingObject.SetError(lblRestrictingObject, String.Empty)
                If IsNothing(value) Then
                    lblRestrictingObject.Text = String.Empty
                Else
                    ' Typed DataRow columns throw when a DBNull value is read, hence the
                    ' IsFieldNameNull check before FieldName.
                    lblRestrictingObject.Text = If(value.IsFieldNameNull(), String.Empty, value.FieldName)
                End If
                ' Re-runs the overridable state update so that derived checks see the new field.
                UpdateGuiState()
            End Set
        End Property

        Public Property Selector1RestrictingObjectVisible As Boolean
            Get
                Return gboRestrictingObject.Visible
            End Get
            Set(value As Boolean)
                gboRestrictingObject.Visible = value
            End Set
        End Property

        Public Property ClockStatus As DlmsTypes.ClockStatusBits
            Get
                Return m_Model.ClockStatus
            End Get
            Set(value As DlmsTypes.ClockStatusBits)
                m_Model.ClockStatus = value
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property ActiveCalendar As Calendar
            Get
                Return m_Model.ActiveCalendar
            End Get
            Set(value As Calendar)
                ' The model replaces Nothing with a GregorianCalendar; the calendar is used for
                ' the last-day and last-month arithmetic.
                m_Model.ActiveCalendar = value
            End Set
        End Property

        <Browsable(False)>
        Public ReadOnly Property IsSelector1Valid As Boolean
            Get
                Return m_Model.IsSelector1Valid
            End Get
        End Property

        <Browsable(False)>
        Public ReadOnly Property Selector1ParameterFromValue As DateTime
            Get
                ' Computed by the model at each read: DateTime.MinValue for all entries, now minus
                ' one day or one month through ActiveCalendar, or the stored from time for
                ' from-to. Two reads can differ by the time that passes between them.
                Return m_Model.Selector1ParameterFromValue
            End Get
        End Property

        <Browsable(False)>
        Public ReadOnly Property Selector1ParameterToValue As DateTime
            Get
                ' Returns DateTime.MaxValue for all entries, the stored to time for from-to, and
                ' DateTime.Now for last day and last month.
                Return m_Model.Selector1ParameterToValue
            End Get
        End Property

#End Region

#Region "State"

        ''' <summary>Takes the date selector's choice into the model; derived controls add their checks after this.</summary>
        Protected Overridable Sub UpdateGuiState()
            ' Overrides should call the base first so the model holds the current option and times
            ' before their own checks run.
            TakeSelection()
        End Sub

        Private Sub TakeSelection()
            If IsNothing(ctrlDateSelector) Then
                Return
            End If
            ' Precedence is FromTo, then LastDay, then LastMonth; when no button is checked the
            ' option falls back to All.
            If ctrlDateSelector.RadioButtonFromTo_Checked Then
                m_Model.SelectorOption = ProfileBufferSelector1Model.SelectorOptions.FromTo
            ElseIf ctrlDateSelector.RadioButtonLastDay_Checked Then
                m_Model.SelectorOption = ProfileBufferSelector1Model.SelectorOptions.LastDay
            ElseIf ctrlDateSelector.RadioButtonLastMonth_Checked Then
                m_Model.SelectorOption = ProfileBufferSelector1Model.SelectorOptions.LastMonth
            Else
                m_Model.SelectorOption = ProfileBufferSelector1Model.SelectorOptions.All
            End If
            ' Both times are copied whatever the option, so the from-to values survive a switch to
            ' another mode and back, though the model returns them only for from-to. With from-to
            ' selected, a to time not after the from time makes the selection invalid.
            m_Model.Selector1ParameterFromValue = ctrlDateSelector.DateTimeFrom
            m_Model.Selector1ParameterToValue = ctrlDateSelector.DateTimeTo
        End Sub

        Private Sub ctrlDateSelector_SelectionChanged(sender As Object, e As EventArgs) Handles ctrlDateSelector.SelectionChanged
            ' UpdateGuiState can change the date selector, which raises SelectionChanged again;
            ' those nested calls are dropped. Finally clears the flag even when an override
            ' throws.
            If m_UpdatingGui Then
                Return
            End If
            m_UpdatingGui = True
            Try
                UpdateGuiState()
            Finally
                m_UpdatingGui = False
            End Try
        End Sub

        Private Sub m_Model_IsSelector1ValidChanged(sender As Object, e As BooleanValueEventArgs) Handles m_Model.IsSelector1ValidChanged
            ' Forwards the model's event with this control as sender and the same event args.
            RaiseEvent IsSelector1ValidChanged(Me, e)
        End Sub

#End Region

        ' The range fields of the selection (added by helper emerg, see ProfileBufferSelector1Model.emerg.vb).

        Public ReadOnly Property FromDateTimeField As DeviceDescriptionDataSet.FieldsRow
            Get
                ' Returns element 1 of the restricting field's child fields, or Nothing when no
                ' field is set, the row is deleted or detached, or it has too few children;
                ' ToDateTimeField uses element 2 the same way.
                Return m_Model.FromDateTimeField
            End Get
        End Property

        Public ReadOnly Property ToDateTimeField As DeviceDescriptionDataSet.FieldsRow
            Get
                Return m_Model.ToDateTimeField
            End Get
        End Property

        ' The range of the selection as the date fields show it (added by helper wpf2 for the
        ' profile buffer commands, which write it into the command header and the command message).

        Public Const VISIBLE_DATE_TIME_FORMAT As String = "yyyy-MM-dd HH:mm"

        ''' <summary>The start of the range as shown, e.g. "2024-03-01 00:00".</summary>
        <Browsable(False)>
        Public ReadOnly Property Selector1ParameterFromVisibleValue As String
            Get
                ' Uses the same pattern as the date pickers, so seconds are dropped, and
                ' InvariantCulture keeps the Gregorian calendar and fixed separators whatever the
                ' UI culture. For all entries, the strings show DateTime.MinValue and
                ' DateTime.MaxValue.
                Return Selector1ParameterFromValue.ToString(VISIBLE_DATE_TIME_FORMAT, CultureInfo.InvariantCulture)
            End Get
        End Property

        ''' <summary>The end of the range as shown.</summary>
        <Browsable(False)>
        Public ReadOnly Property Selector1ParameterToVisibleValue As String
            Get
                Return Selector1ParameterToValue.ToString(VISIBLE_DATE_TIME_FORMAT, CultureInfo.InvariantCulture)
            End Get
        End Property

    End Class

End Namespace
