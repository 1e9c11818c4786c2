' Shows a vector diagram of voltages, currents, neutral current and frequency that a
' GuiCmdReadVector2 command has read from a device. The working constructor stores the translator
' and command and moves the status from Loading to Reading. Init then stores the command header,
' whose device info supplies the device id and firmware for the window title and the file name.
' DisplayData copies each value and unit by measuring-unit key from the command's vector data set
' into ctrlVector, redraws it and places it in pnlContent. Save, print and clipboard are enabled,
' while open and open-with-Excel are switched off.
Imports NORLANIA.dMAP110.Client.GuiCmd
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Common

''' <summary>
''' Klasse stellt die Funktionalität des Fensters "Vektoren" dar.
''' </summary>
Public Class dlgVector2

#Region "Construction / initialization"
    ''' <summary>
    ''' Standard-Construction
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Outside the designer, the parameterless constructor is only allowed when the application
        ' configuration permits default construction; otherwise it throws with a resource message.
        If (Not Me.DesignMode AndAlso Not ApplicationConfiguration.AllowDefaultConstruction) Then
            Throw New System.NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If
    End Sub

    ''' <summary>
    ''' Construction einer Vektor-Darstellung
    ''' </summary>
    Public Sub New(ByVal aTranslator As Translation, ByVal aGuiCmd As GuiCmdReadVector2)
        ' The base dialog gets the session from the command's client, cast to dMAPClientSession,
        ' so aGuiCmd must not be Nothing.
        MyBase.New(CType(aGuiCmd.MAP110Client.Session, dMAPClientSession))

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' The tracer must exist before the first Trace call on the next line and before
        ' DisplayData traces the angles.
        m_Tracer = New TracingClass(Me.GetType().Name, TracingDataSet.Owners.Client, True, True)

        m_Tracer.Trace("New")

        ' Status stays Loading while translator and command are assigned and the title is set, and
        ' switches to Reading only after both are stored.
        UpdateStatus(ICmdCockpitBase.CmdStates.Loading)

        Translator = aTranslator

        GuiCmd = aGuiCmd

        ' The base title is set here, so the device details that SetTitle appends during Init come
        ' after it.
        MAPDialogTitle.UpdateTitle(Me, Me.Text)

        UpdateStatus(ICmdCockpitBase.CmdStates.Reading)

    End Sub

#End Region


#Region "Properties"

    ''' <summary>
    ''' Wird aufgerufen um die Klasse zu initialisieren
    ''' </summary>
    Public Overrides Sub Init(ByVal aGuiCmdHeader As Common.CmdDataSet)
        Me.GuiCmdHeader = aGuiCmdHeader

        ' This needs GuiCmdHeader and its Command to be present, because both the command name and
        ' GuiCmdType read from it.
        CommandLabel = Translator.GetCommandText(GuiCmdHeader.Command.CommandName, GuiCmdType, "TreeText", Nothing, Nothing)
        SetTitle()
    End Sub

    ''' <summary>
    ''' Diese Prozedur ergänzt den Fenstertitel des Vektorfensters um Firmware und GerätenummerName
    ''' </summary>
    Private Sub SetTitle()
        ' A Static local in an instance method keeps its value per dialog instance, so repeated
        ' Init calls do not append the device details twice. Example: Text "Vectors", id "12_3",
        ' firmware "A1" gives "Vectors - 12_3 - A1"; with an empty id it gives "Vectors - A1".
        Static sAdditionalTitelInfo As String

        ' Titel nur einmalig ergänzen
        If IsNothing(sAdditionalTitelInfo) Then
            sAdditionalTitelInfo = Me.Text

            If Not String.IsNullOrEmpty(DeviceId) Then
                sAdditionalTitelInfo &= " - " & DeviceId
            End If

            If Not String.IsNullOrEmpty(DeviceFirmware) Then
                sAdditionalTitelInfo &= " - " & DeviceFirmware
            End If

            Me.Text = sAdditionalTitelInfo
        End If

    End Sub

    ''' <summary>
    ''' Ermitteln der Firmware des Zaehlers
    ''' </summary>
    Protected ReadOnly Property DeviceFirmware() As String
        Get
            Dim sFirmware As String = ""

            ' If the header, its DeviceInfo or the firmware text is missing, an empty string is
            ' returned and the title and file name omit it.
            If (Not IsNothing(GuiCmdHeader) AndAlso Not IsNothing(GuiCmdHeader.DeviceInfo) AndAlso Not String.IsNullOrEmpty(GuiCmdHeader.DeviceInfo.Firmware)) Then
                sFirmware = GuiCmdHeader.DeviceInfo.Firmware
            End If

            Return sFirmware
        End Get
    End Property

    ''' <summary>
    ''' Hierüber erhält man Zugriff auf den jeweiligen zu der Maske gehörenden KommandoTyp
    ''' </summary>
    Private ReadOnly Property GuiCmdType() As GuiCmdBase.CommandTypes
        Get
            ' The numeric CommandTypeValue from the header is mapped through
            ' GuiCmdBase.CCommandTypes, so this fails if Init has not yet stored a header.
            Return GuiCmdBase.CCommandTypes(GuiCmdHeader.Command.CommandTypeValue)
        End Get
    End Property

    ''' <summary>
    ''' Der DatenSatz mit den Daten der anzuzeigenden Vektoren
    ''' </summary>
    Private ReadOnly Property VectorsData() As CmdVectorDataSet
        Get
            Return GuiCmd.CmdData
        End Get

    End Property

    ''' <summary>
    ''' Gibt an, ob das Öffnen eines Vektor-Dialoges unterstützt wird.
    ''' </summary>
    Protected Overrides ReadOnly Property OpenCommandSupported() As Boolean
        Get
            ' Open and open-with-Excel both report unsupported, which matches OpenWithExcel
            ' throwing below.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Gibt an, ob das Öffnen eines Vektor-Dialoges mit Excel unterstützt wird.
    ''' </summary>
    Protected Overrides ReadOnly Property OpenWithExcelCommandSupported() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Gibt an, ob das Speichern eines Vektor-Dialoges unterstützt wird.
    ''' </summary>
    Protected Overrides ReadOnly Property SaveAsCommandSupported() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Gibt an, ob das Drucken eines Vektor-Dialoges unterstützt wird.
    ''' </summary>
    Protected Overrides ReadOnly Property PrintCommandSupported() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Gibt an, ob das Kopieren der Vektor-Daten in die Zwischenablage unterstützt wird.
    ''' </summary>
    Protected Overrides ReadOnly Property CopyToClipboardCommandSupported() As Boolean
        Get
            Return True
        End Get
    End Property
#End Region

#Region "Hilfsfunktionen dlgBase"
    Protected Overrides Sub OpenWithExcel(Optional ByVal aDefaultWorkbookName As String = Nothing)
        Throw New NotSupportedException
    End Sub

    ''' <summary>
    ''' The base dialog receives the same CmdData that VectorsData reads, so save, print and
    ''' clipboard work on the displayed data.
    ''' </summary>
    Protected Overrides Function GetGuiCmdData() As System.Data.DataSet
        Return GuiCmd.CmdData
    End Function

    Protected Overrides Function GetGuiCmdHeader() As CmdDataSet
        Return GuiCmdHeader
    End Function

#End Region
#Region "Hilfsfunktionen für die eigene Klasse"

    ''' <summary>
    ''' Ermitteln des Chart-Titels
    ''' </summary>
    Private Function GetChartTitle() As String
        ' Current local date and time are appended in short form, e.g. "12_3 (date time)". With no
        ' device id, the title starts directly with the parenthesis.
        Dim sTitle As String = DeviceId & " (" & Now.ToShortDateString() & " " & Now.ToShortTimeString() & ")"

        Return sTitle
    End Function

    ''' <summary>
    ''' Ermitteln der Geräte-Id (Geräte-Nummer)
    ''' </summary>
    Private ReadOnly Property DeviceId() As String
        Get
            Dim sId As String = ""

            ' Each check guards the next member access, so a missing header, DeviceInfo or id
            ' yields an empty string instead of an exception.
            If (Not IsNothing(GuiCmdHeader) AndAlso Not IsNothing(GuiCmdHeader.DeviceInfo) AndAlso Not String.IsNullOrEmpty(GuiCmdHeader.DeviceInfo.DeviceID)) Then
                sId = GuiCmdHeader.DeviceInfo.DeviceID

                ' Slashes, backslashes and dots become underscores, e.g. "A/B.1" becomes "A_B_1";
                ' the cleaned id is also used by GetFilename and the chart title.
                sId = sId.Replace("/", "_")
                sId = sId.Replace("\", "_")
                sId = sId.Replace(".", "_")
            End If

            Return sId
        End Get
    End Property

    Protected Overrides Function GetFilename() As String
        ' Both parts can be empty, which yields just " - ".
        Return String.Format("{0} - {1}", DeviceId, DeviceFirmware)
    End Function

#End Region
#Region "\DisplayData"
    ''' <summary>
    ''' In dieser Prozedur kann es nur einmal zu Aufrufen kommen, da hier das GuiCmd-Objekt auf valid gesetzt wird, 
    ''' sobald das Datenladen abgeschlossen ist.
    ''' </summary>
    Public Overrides Sub DisplayData()
        Dim dt As NORLANIA.dMAP110.Common.CmdVectorDataSet.VectorsDataTable = VectorsData.Vectors

        ' The chart title is rebuilt on each call, so its timestamp shows when the data was
        ' displayed.
        ctrlVector.Title = GetChartTitle()

        ' Zuweisen der Werte.

        ctrlVector.U1_Value = GetDoubleValueFromDataset("U1")
        ctrlVector.U1_Value_Unit = GetUnitFromDataset("U1")
        ctrlVector.U2_Value = GetDoubleValueFromDataset("U2")
        ctrlVector.U2_Value_Unit = GetUnitFromDataset("U2")
        ctrlVector.U2_Angle = GetDoubleValueFromDataset("Angle_U2")
        ctrlVector.U2_Angle_Unit = GetUnitFromDataset("Angle_U2")
        ctrlVector.U3_Value = GetDoubleValueFromDataset("U3")
        ctrlVector.U3_Value_Unit = GetUnitFromDataset("U3")
        ctrlVector.U3_Angle = GetDoubleValueFromDataset("Angle_U3")
        ctrlVector.U3_Angle_Unit = GetUnitFromDataset("Angle_U3")

        ctrlVector.I1_Value = GetDoubleValueFromDataset("I1")
        ctrlVector.I1_Value_Unit = GetUnitFromDataset("I1")
        ctrlVector.I1_Angle = GetDoubleValueFromDataset("Angle_I1")
        ctrlVector.I1_Angle_Unit = GetUnitFromDataset("Angle_I1")
        ctrlVector.I2_Value = GetDoubleValueFromDataset("I2")
        ctrlVector.I2_Value_Unit = GetUnitFromDataset("I2")
        ctrlVector.I2_Angle = GetDoubleValueFromDataset("Angle_I2")
        ctrlVector.I2_Angle_Unit = GetUnitFromDataset("Angle_I2")
        ctrlVector.I3_Value = GetDoubleValueFromDataset("I3")
        ctrlVector.I3_Value_Unit = GetUnitFromDataset("I3")
        ctrlVector.I3_Angle = GetDoubleValueFromDataset("Angle_I3")
        ctrlVector.I3_Angle_Unit = GetUnitFromDataset("Angle_I3")

        ctrlVector.Frequency_Value = GetDoubleValueFromDataset("Frequency")
        ctrlVector.Frequency_Value_Unit = GetUnitFromDataset("Frequency")

        ctrlVector.In_Value = GetDoubleValueFromDataset("IN")
        ctrlVector.In_Value_Unit = GetUnitFromDataset("IN")

        ' Only values are read for the transformation factors; no units are assigned to them.
        ctrlVector.U_Transformation_Factor = GetDoubleValueFromDataset("U_Transformation_Factor")
        ctrlVector.I_Transformation_Factor = GetDoubleValueFromDataset("I_Transformation_Factor")

        ' These two flags come from the data set itself, not from a measuring-unit row.
        ctrlVector.I2_References_U2 = VectorsData.I2_References_U2
        ctrlVector.I3_References_U3 = VectorsData.I3_References_U3

        dt = Nothing

        ' Only the current angles are traced, and only at Data verbosity.
        m_Tracer.Trace(String.Format("I - Angles:{0}, {1}, {2}", ctrlVector.I1_Angle, ctrlVector.I2_Angle, ctrlVector.I3_Angle), TracingDataSet.VerboseLevels.Data)

        ' The graph is recomputed only after every value, unit, factor and flag above has been
        ' set, so it never draws a half-updated set.
        ctrlVector.UpdateGraphData()

        ' The control is added only while the panel is empty, so later calls reuse it instead of
        ' adding it twice.
        If (pnlContent.Controls.Count = 0) Then
            pnlContent.Controls.Add(Me.ctrlVector)
        End If
    End Sub

    ''' <summary>
    ''' FindByMeasuringUnit runs twice, once to test for a row and once to read CalculatedValue; a
    ''' key without a row returns 0.
    ''' </summary>
    Private Function GetDoubleValueFromDataset(ByVal key As String) As Double
        Dim result As Double = 0

        With VectorsData.Vectors
            If Not IsNothing(.FindByMeasuringUnit(key)) Then
                result = .FindByMeasuringUnit(key).CalculatedValue
            End If
        End With

        Return result
    End Function

    ''' <summary>
    ''' Same lookup as GetDoubleValueFromDataset, but a key without a row returns Nothing instead of
    ''' a unit string.
    ''' </summary>
    Private Function GetUnitFromDataset(ByVal key As String) As String
        Dim result As String = Nothing

        With VectorsData.Vectors
            If Not IsNothing(.FindByMeasuringUnit(key)) Then
                result = .FindByMeasuringUnit(key).Unit
            End If
        End With

        Return result
    End Function
#End Region

#Region "Event-Handler"

    ''' <summary>
    ''' The rotation text from the vector control is passed unchanged to UpdateInformation.
    ''' </summary>
    Private Sub VectorControl2_FieldRotationChanged(ByVal sender As Object, ByVal e As MAP.Common.StringValueEventArgs) Handles ctrlVector.FieldRotationChanged
        UpdateInformation(e.Value)
    End Sub


#End Region

#Region "Member & Forward"

    ''' <summary>
    ''' Translator and GuiCmd are set only by the working constructor, and GuiCmdHeader only by
    ''' Init.
    ''' </summary>
    Private Property Translator As Translation = Nothing
    Private Property GuiCmd As GuiCmdReadVector2 = Nothing
    Private Property GuiCmdHeader As NORLANIA.dMAP110.Common.CmdDataSet = Nothing
    Private Property CommandLabel As String = Nothing
    Private m_Tracer As TracingClass = Nothing
#End Region

End Class
