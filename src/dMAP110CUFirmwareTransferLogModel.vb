Imports NORLANIA.MAP.Common

''' <summary>
''' Grid model of the communication unit's firmware-transfer log: every entry holds the time
''' stamp, the transfer event (a code, shown in hex) and the image it concerns (an octet string,
''' shown as text when it is printable, otherwise as hex).
''' </summary>
Public Class dMAP110CUFirmwareTransferLogModel
    Inherits dMAP110ProfileBufferModel

    Public Sub New(ByVal aOwnerWindow As System.Windows.Forms.IWin32Window)
        MyBase.New(aOwnerWindow)
    End Sub

    Public Overrides Function GetDataColumnValueAt(ByVal aDataColumnIndex As Integer,
                                                   ByVal aColumnField As DeviceDescriptionDataSet.FieldsRow,
                                                   ByRef aSkipEntry As Boolean,
                                                   Optional ByVal aColumnFieldOfPreviousRow As DeviceDescriptionDataSet.FieldsRow = Nothing,
                                                   Optional ByVal aDataColumnValueOfPreviousRow As Object = Nothing,
                                                   Optional ByRef aIsValueFormated As Boolean = False) As Object
        Dim lValue As Object = MyBase.GetDataColumnValueAt(aDataColumnIndex, aColumnField, aSkipEntry, aColumnFieldOfPreviousRow, aDataColumnValueOfPreviousRow, aIsValueFormated)

        If IsNothing(lValue) OrElse String.IsNullOrEmpty(MyBase.GridColumnFieldType(aDataColumnIndex)) Then
            Return lValue
        End If

        Select Case CType(CInt(MyBase.GridColumnFieldType(aDataColumnIndex)), CosemTypes.CosemDataTypes)
            Case CosemTypes.CosemDataTypes.OCTET_STRING
                lValue = GetImageText(CStr(lValue))
        End Select

        Return lValue
    End Function

    ''' <summary>
    ''' An even-length hex string whose bytes are all printable ASCII becomes that text ("4657"
    ''' gives "FW"); anything else stays as it is.
    ''' </summary>
    Private Shared Function GetImageText(ByVal aHex As String) As String
        Dim lHex As String = aHex.Replace(" ", String.Empty)
        If lHex.Length = 0 OrElse lHex.Length Mod 2 <> 0 Then
            Return aHex
        End If
        Dim lText As New System.Text.StringBuilder()
        For lIndex As Integer = 0 To lHex.Length - 2 Step 2
            Dim lByte As Integer
            If Not Integer.TryParse(lHex.Substring(lIndex, 2), Globalization.NumberStyles.AllowHexSpecifier, Nothing, lByte) OrElse lByte < 32 OrElse lByte > 126 Then
                Return aHex
            End If
            lText.Append(ChrW(lByte))
        Next
        Return lText.ToString()
    End Function

    Protected Overrides Function IsExcelSecondCellValueRequired(ByVal aDataColumnIndex As Integer) As Boolean
        Return False
    End Function

End Class
