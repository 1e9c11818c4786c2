Option Strict On

Imports System.Globalization

Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' Reads a COSEM scaler_unit structure (field with two children: scaler as integer, unit as
    ''' enum) of a register's attribute 3: the scaler (power of ten), the DLMS unit code and the
    ''' physical quantity the unit measures.
    ''' </summary>
    Public Class CosemUnitScaleStructConversion
        Implements IDisposable

        ''' <summary>DLMS unit codes (Blue Book table of units) used to tell the quantity.</summary>
        Public Enum UnitCodes
            Undefined = 0
            ActivePower_W = 27
            ApparentPower_VA = 28
            ReactivePower_var = 29
            ActiveEnergy_Wh = 30
            ApparentEnergy_VAh = 31
            ReactiveEnergy_varh = 32
            Current_A = 33
            Voltage_V = 35
        End Enum

        Private m_Field As DeviceDescriptionDataSet.FieldsRow

        Public Sub New(ByVal aStructField As DeviceDescriptionDataSet.FieldsRow)
            If aStructField Is Nothing Then Throw New ArgumentNullException(NameOf(aStructField))
            If aStructField.ChildFieldsCount < 2 Then Throw New ArgumentException("A scaler_unit structure has two fields.", NameOf(aStructField))
            m_Field = aStructField
        End Sub

        Private Function ChildValue(ByVal aIndex As Integer) As Integer
            If m_Field Is Nothing Then Throw New ObjectDisposedException(NameOf(CosemUnitScaleStructConversion))
            Dim lText As String = m_Field.ChildFields(aIndex).FieldValue
            Dim lValue As Integer
            If Integer.TryParse(lText, NumberStyles.Integer, CultureInfo.InvariantCulture, lValue) Then Return lValue
            Return 0
        End Function

        ''' <summary>Power of ten the register value is multiplied with.</summary>
        Public Property Scaler As Integer
            Get
                Dim lValue As Integer = ChildValue(0)
                If lValue > 127 Then lValue -= 256
                Return lValue
            End Get
            Set(value As Integer)
                m_Field.ChildFields(0).FieldValue = value.ToString(CultureInfo.InvariantCulture)
            End Set
        End Property

        ''' <summary>DLMS unit code.</summary>
        Public Property Unit As Integer
            Get
                Return ChildValue(1)
            End Get
            Set(value As Integer)
                m_Field.ChildFields(1).FieldValue = value.ToString(CultureInfo.InvariantCulture)
            End Set
        End Property

        ''' <summary>Energy quantity of the unit (Undefined for other units).</summary>
        Public ReadOnly Property PhysicalQuantity As CosemTypes.PhysicalQuantities
            Get
                Select Case CType(Unit, UnitCodes)
                    Case UnitCodes.ActiveEnergy_Wh, UnitCodes.ActivePower_W
                        Return CosemTypes.PhysicalQuantities.ActiveEnergy
                    Case UnitCodes.ReactiveEnergy_varh, UnitCodes.ReactivePower_var
                        Return CosemTypes.PhysicalQuantities.ReactiveEnergy
                    Case UnitCodes.ApparentEnergy_VAh, UnitCodes.ApparentPower_VA
                        Return CosemTypes.PhysicalQuantities.ApparentEnergy
                    Case Else
                        Return CosemTypes.PhysicalQuantities.Undefined
                End Select
            End Get
        End Property

        ''' <summary>The factor 10^Scaler.</summary>
        Public ReadOnly Property Factor As Double
            Get
                Return Math.Pow(10, Scaler)
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            m_Field = Nothing
        End Sub
    End Class

End Namespace
