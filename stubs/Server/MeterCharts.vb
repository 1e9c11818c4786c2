' Stand-in for the business layer's handler of the Picasso voltage-dip table NORLANIA.dMAP110.Server (not available here; see README): answered from the simulated meter's state.
Imports System.Globalization
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Answers the Picasso voltage-dip table read: the band names and capture time in the
    ''' header, the counts as device description fields, one per cell, each named by the model
    ''' ID that the header's mapping row DIP_&lt;row&gt;_&lt;column&gt; gives it.
    ''' </summary>
    Public Class MeterCharts
        Implements IMeterCommandHandler

        Public Const CMD_DIP_TABLE_PICASSO As String = "ReadDIPTablePicasso"

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return aCommandName = CMD_DIP_TABLE_PICASSO
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            If Not aMeter.KnowsCommand(CMD_DIP_TABLE_PICASSO) Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.UnknownCommandText(CMD_DIP_TABLE_PICASSO))
                Return
            End If
            Dim lValueBands As String = If(aMeter.GetValue(CMD_DIP_TABLE_PICASSO, "ValueBands"), "")
            Dim lDurationBands As String = If(aMeter.GetValue(CMD_DIP_TABLE_PICASSO, "DurationBands"), "")
            aCmdHeader.SetParameterValue(CmdHeaderReadDIPTableDataSet.PARAMETER_VALUEBANDS, lValueBands)
            aCmdHeader.SetParameterValue(CmdHeaderReadDIPTableDataSet.PARAMETER_DURATIONBANDS, lDurationBands)
            aCmdHeader.SetParameterValue(CmdHeaderReadDIPTableDataSet.PARAMETER_TIMESTAMP, aMeter.FormatClock())

            Dim lData As New DeviceDescriptionDataSet
            Dim lObject As DeviceDescriptionDataSet.ObjectsRow = lData.Objects.AddObjectsRow(1, "0-0:94.91.10.255", "DD.DIPTable")
            Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = lData.Attributes.AddAttributesRow(lObject, 2, "DD.DIPTable.2")
            Dim lRows As Integer = lValueBands.Split(CmdHeaderReadDIPTableDataSet.BAND_SEPARATOR).Count(Function(b) b.Trim().Length > 0)
            Dim lColumns As Integer = lDurationBands.Split(CmdHeaderReadDIPTableDataSet.BAND_SEPARATOR).Count(Function(b) b.Trim().Length > 0)
            For i As Integer = 0 To lRows - 1
                For k As Integer = 0 To lColumns - 1
                    Dim lLogicalID As String = CmdHeaderReadDIPTableDataSet.GetCellLogicalID(i, k)
                    Dim lModelID As String = String.Format(CultureInfo.InvariantCulture, "DIPTable.2.{0}", i * lColumns + k)
                    Dim lCount As String = If(aMeter.GetValue(CMD_DIP_TABLE_PICASSO, lLogicalID), "0")
                    lData.Fields.AddFieldsRow(lAttribute, Nothing, i * lColumns + k, lModelID, CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, lCount)
                    If aCmdHeader.ModelMapping.FindByLogicalID(lLogicalID) Is Nothing Then
                        aCmdHeader.ModelMapping.AddModelMappingRow(lLogicalID, lModelID, "R", Nothing)
                    End If
                Next
            Next
            lData.AcceptChanges()
            aCmdData = lData
        End Sub

    End Class

End Namespace
