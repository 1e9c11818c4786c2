' Hosts a grid listing wireless devices, built on the base array-field control and backed by a
' list-of-wireless-devices model. The constructor creates the model before configuring the grid,
' and every public member afterwards passes device info, the fields row, header updates and
' reloads to that model through the ListOfWirelessDevicesModel cast.
Imports System.Windows.Forms

Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.dMAP110.Client

Public Class dMAP110ListOfWirelessDevicesControl
    Inherits ArrayFieldControl

    Public Sub New()

        'Wird benötigt, um Kompilierungsfehler zu vermeiden
        InitializeComponent()

        ' The model must exist before any member that casts m_Model is used, so it is created
        ' before the grid settings.
        CreateModel()

        ' Columns are generated from whatever data source the grid is bound to, not declared in
        ' the designer.
        MyBase.gvArray.AutoGenerateColumns = True
        MyBase.gvArray.AllowUserToOrderColumns = False
        ' Each column is widened to fit both its header and every cell it contains.
        MyBase.gvArray.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

        SetFileDialogSettings()

        ' Removes the context menu the base control would otherwise show.
        MyBase.ContextMenuStrip = Nothing
    End Sub

    Protected Overrides Sub CreateModel()
        m_Model = New dMAP110ListOfWirelessDevicesModel(Me.ParentForm)
    End Sub

    Public Sub SetDeviceInfo(ByVal aDeviceInfo As IDeviceInformation)
        Me.ListOfWirelessDevicesModel.SetDeviceInfo(aDeviceInfo)
    End Sub

    Public Overridable Property ListOfWirelessDevicesFieldsRow() As DeviceDescriptionDataSet.FieldsRow
        Get
            ' The fields row is kept only in the model; this control stores no copy of its own.
            Return Me.ListOfWirelessDevicesModel.ListOfWirelessDevicesFieldsRow
        End Get
        Set(ByVal Value As DeviceDescriptionDataSet.FieldsRow)
            Me.ListOfWirelessDevicesModel.ListOfWirelessDevicesFieldsRow = Value
        End Set
    End Property

    Public ReadOnly Property ListOfWirelessDevicesModel() As dMAP110ListOfWirelessDevicesModel
        Get
            ' CType throws InvalidCastException if m_Model holds any other model type.
            Return CType(m_Model, dMAP110ListOfWirelessDevicesModel)
        End Get
    End Property

    ''' <summary>
    ''' Updates the header text of a column and makes the column not sortable.
    ''' </summary>
    Private Sub UpdateColumnHeader(ByVal aColumnIndex As Integer, ByVal aColumnHeaderText As String)

        With MyBase.gvArray

            .Columns(aColumnIndex).HeaderText = aColumnHeaderText

            .Columns(aColumnIndex).SortMode = DataGridViewColumnSortMode.NotSortable

        End With

    End Sub

   
    Public Sub UpdateColumnHeader()

        Me.ListOfWirelessDevicesModel.UpdateColumnHeader()

    End Sub

    ''' <summary>
    ''' handles the cell formating of the grid
    ''' </summary>
    Protected Overrides Sub HandleCellFormatting(e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)

        Dim str_SW_VER_column_index As Integer = -1

        If e.RowIndex = -1 Then
        End If

    End Sub

    ''' <summary>
    ''' Reloads the data into the control and display correctly
    ''' </summary>
    Public Sub ReloadData()

        With ListOfWirelessDevicesModel
            .FillArrayItemTable(ListOfWirelessDevicesModel.ListOfWirelessDevicesFieldsRow, False)
        End With

    End Sub
End Class
