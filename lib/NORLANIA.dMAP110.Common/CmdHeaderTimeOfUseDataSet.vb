Imports System.ComponentModel
Imports System.Globalization

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the time-of-use command on a TOUDataSet. The business layer answers the size
  ''' limits of the device's calendar as Parameters rows (NumberOfDayTables, NumberOfControlSignals,
  ''' ControlSignalList = names separated by ",", NumberOfDayTableItems (switching points per day
  ''' table), NumberOfDayTableItemsOverAll, NumberOfSeasonTableItems, NumberOfSpecialDays); on a
  ''' write the GUI layer sets Modified to the summary of what the user changed.
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderTimeOfUseDataSet
    Inherits CmdDataSet

    ''' <summary>
    ''' Each label is the exact Parameters row name that the getters and setters below pass to
    ''' GetParameterValue and SetParameterValue, so it must stay equal to the name the business
    ''' layer sends.
    ''' </summary>
    Public Const PARAMETER_NUMBER_OF_DAY_TABLES As String = "NumberOfDayTables"
    Public Const PARAMETER_NUMBER_OF_CONTROL_SIGNALS As String = "NumberOfControlSignals"
    Public Const PARAMETER_CONTROL_SIGNAL_LIST As String = "ControlSignalList"
    Public Const PARAMETER_NUMBER_OF_DAY_TABLE_ITEMS As String = "NumberOfDayTableItems"
    Public Const PARAMETER_NUMBER_OF_DAY_TABLE_ITEMS_OVERALL As String = "NumberOfDayTableItemsOverAll"
    Public Const PARAMETER_NUMBER_OF_SEASON_TABLE_ITEMS As String = "NumberOfSeasonTableItems"
    Public Const PARAMETER_NUMBER_OF_SPECIAL_DAYS As String = "NumberOfSpecialDays"
    Public Const PARAMETER_MODIFIED As String = "Modified"

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Parses with the invariant culture and NumberStyles.Integer, which allow a sign and
    ''' surrounding blanks but no decimal point or group separator. The Boolean from TryParse is
    ''' ignored, and a failed parse leaves lResult at 0. For example, "12" gives 12, " -3 " gives
    ''' -3, and both "12.0" and "3000000000" give 0. A getter therefore cannot tell a missing or
    ''' unreadable parameter from a real zero.
    ''' </summary>
    Private Function GetIntegerParameter(ByVal aLabel As String) As Integer
      Dim lResult As Integer = 0
      Integer.TryParse(Me.GetParameterValue(aLabel, "0"), NumberStyles.Integer, CultureInfo.InvariantCulture, lResult)
      Return lResult
    End Function

    ''' <summary>
    ''' Writes with the invariant culture so the text parses back through GetIntegerParameter
    ''' whatever the machine's culture is; for example, -5 is stored as "-5".
    ''' </summary>
    Private Sub SetIntegerParameter(ByVal aLabel As String, ByVal aValue As Integer)
      Me.SetParameterValue(aLabel, aValue.ToString(CultureInfo.InvariantCulture))
    End Sub

    ''' <summary>
    ''' Like every count below, this reads as 0 when its parameter is absent or not a whole number
    ''' that fits an Integer, and its setter stores invariant text.
    ''' </summary>
    Public Property NumberOfDayTables() As Integer
      Get
        Return GetIntegerParameter(PARAMETER_NUMBER_OF_DAY_TABLES)
      End Get
      Set(ByVal value As Integer)
        SetIntegerParameter(PARAMETER_NUMBER_OF_DAY_TABLES, value)
      End Set
    End Property

    Public Property NumberOfControlSignals() As Integer
      Get
        Return GetIntegerParameter(PARAMETER_NUMBER_OF_CONTROL_SIGNALS)
      End Get
      Set(ByVal value As Integer)
        SetIntegerParameter(PARAMETER_NUMBER_OF_CONTROL_SIGNALS, value)
      End Set
    End Property

    ''' <summary>Names of the control signals, separated by ",".</summary>
    Public Property ControlSignalList() As String
      Get
        ' String.Empty is the fallback passed for a missing row. The list is kept as one string
        ' here and is never split in this class.
        Return Me.GetParameterValue(PARAMETER_CONTROL_SIGNAL_LIST, String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetParameterValue(PARAMETER_CONTROL_SIGNAL_LIST, value)
      End Set
    End Property

    Public Property NumberOfDayTableItems() As Integer
      Get
        Return GetIntegerParameter(PARAMETER_NUMBER_OF_DAY_TABLE_ITEMS)
      End Get
      Set(ByVal value As Integer)
        SetIntegerParameter(PARAMETER_NUMBER_OF_DAY_TABLE_ITEMS, value)
      End Set
    End Property

    Public Property NumberOfDayTableItemsOverAll() As Integer
      Get
        Return GetIntegerParameter(PARAMETER_NUMBER_OF_DAY_TABLE_ITEMS_OVERALL)
      End Get
      Set(ByVal value As Integer)
        SetIntegerParameter(PARAMETER_NUMBER_OF_DAY_TABLE_ITEMS_OVERALL, value)
      End Set
    End Property

    Public Property NumberOfSeasonTableItems() As Integer
      Get
        Return GetIntegerParameter(PARAMETER_NUMBER_OF_SEASON_TABLE_ITEMS)
      End Get
      Set(ByVal value As Integer)
        SetIntegerParameter(PARAMETER_NUMBER_OF_SEASON_TABLE_ITEMS, value)
      End Set
    End Property

    Public Property NumberOfSpecialDays() As Integer
      Get
        Return GetIntegerParameter(PARAMETER_NUMBER_OF_SPECIAL_DAYS)
      End Get
      Set(ByVal value As Integer)
        SetIntegerParameter(PARAMETER_NUMBER_OF_SPECIAL_DAYS, value)
      End Set
    End Property

    ''' <summary>Summary of the user's changes (empty: nothing changed).</summary>
    Public Property Modified() As String
      Get
        Return Me.GetParameterValue(PARAMETER_MODIFIED, String.Empty)
      End Get
      Set(ByVal value As String)
        ' Nothing is stored as String.Empty, so clearing the summary with Nothing reads back the
        ' same as "nothing changed".
        Me.SetParameterValue(PARAMETER_MODIFIED, If(value, String.Empty))
      End Set
    End Property

  End Class

End Namespace
