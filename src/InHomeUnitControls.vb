''' <summary>
''' A tab page of the in-home-unit dialog: the command data's table of the page in a grid
''' (edited in place) and a line of text above it (currency unit or firmware).
''' </summary>
Public Class IHUTabControl
    Inherits UserControl

    Protected ReadOnly m_Grid As New DataGridView()
    Protected ReadOnly m_Info As New Label()
    Private ReadOnly m_TableName As String

    Public Sub New(ByVal aTableName As String)
        m_TableName = aTableName
        m_Info.Dock = DockStyle.Top
        m_Grid.Dock = DockStyle.Fill
        m_Grid.AllowUserToAddRows = False
        m_Grid.AllowUserToDeleteRows = False
        Me.Controls.Add(m_Grid)
        Me.Controls.Add(m_Info)
    End Sub

    Private Function PageTable(ByVal aDialog As dlgInHomeUnit) As DataTable
        If IsNothing(aDialog.CommandData) OrElse Not aDialog.CommandData.Tables.Contains(m_TableName) Then
            Return Nothing
        End If
        Return aDialog.CommandData.Tables(m_TableName)
    End Function

    ''' <summary>Shows the page's table of the dialog's command data (none when it has no such table).</summary>
    Public Overridable Sub SetTabData(ByVal aDialog As dlgInHomeUnit)
        m_Grid.DataSource = PageTable(aDialog)
    End Sub

    ''' <summary>Commits the grid's pending edit into the command data.</summary>
    Public Sub GetTabData(ByVal aDialog As dlgInHomeUnit)
        Dim lTable As DataTable = PageTable(aDialog)
        If Not IsNothing(lTable) Then
            m_Grid.EndEdit()
            Me.BindingContext(lTable).EndCurrentEdit()
        End If
    End Sub

End Class

''' <summary>General settings of the in-home unit, with the meter's firmware.</summary>
Public Class GeneralIHUControl
    Inherits IHUTabControl

    Public Sub New()
        MyBase.New("General")
    End Sub

    Public Overrides Sub SetTabData(ByVal aDialog As dlgInHomeUnit)
        MyBase.SetTabData(aDialog)
        m_Info.Text = aDialog.Firmware
    End Sub

End Class

''' <summary>Electricity prices of the in-home unit.</summary>
Public Class ElectricityIHUControl
    Inherits IHUTabControl

    Public Sub New()
        MyBase.New("Electricity")
    End Sub

    Public Sub SetCurrency(ByVal aUnit As String)
        m_Info.Text = aUnit
    End Sub

End Class

''' <summary>Prices of the second medium (gas, water, heat) of the in-home unit.</summary>
Public Class SecondMediumIHUControl
    Inherits IHUTabControl

    Public Sub New()
        MyBase.New("SecondMedium")
    End Sub

    Public Sub SetCurrency(ByVal aUnit As String)
        m_Info.Text = aUnit
    End Sub

End Class
