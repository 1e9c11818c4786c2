Option Strict On

Imports System.Globalization

Namespace NORLANIA.MAP.Common

    ''' <summary>COSEM data type tags and related constants of the device descriptions.</summary>
    Public NotInheritable Class CosemTypes

        ''' <summary>
        ''' Private constructor with no body: the class holds only enums and shared functions, so it
        ''' cannot be instantiated and callers use CosemTypes.IsCollection and CosemTypes.IsDateTime
        ''' directly.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Data type of a field. 0-255 are the DLMS tags (names in use for the same tag share
        ''' its value); 100-199 are the encodings of the model files; 212-217 are the COSEM
        ''' date/time octet strings (212 statusless date-time, 213 date-time with status,
        ''' 214 YWd-MD-HM date-time, 215 date, 216 time).
        ''' </summary>
        Public Enum CosemDataTypes
            ''' <summary>
            ''' Undefined (-1) lies outside every tag range; the narrowing conversions of
            ''' CosemDataType return it when the object is Nothing.
            ''' </summary>
            Undefined = -1
            null_data = 0
            ''' <summary>
            ''' Array, DArray and dlms_do_array share the value 1, so each of these names parses to
            ''' the same value and compares equal. Enum.ToString on such a value may give any of the
            ''' aliases; CosemDataType.ToString writes the number, so its output does not depend on
            ''' which alias the runtime picks.
            ''' </summary>
            Array = 1
            DArray = 1
            dlms_do_array = 1
            [Structure] = 2
            Struct = 2
            DStruct = 2
            structX = 2
            dlms_do_struct = 2
            [Boolean] = 3
            boole = 3
            BitString = 4
            bit_string = 4
            FullBitString = 4
            int_32 = 5
            Int32 = 5
            DOUBLE_LONG_UNSIGNED = 6
            uint_32 = 6
            UInt32 = 6
            dlms_do_double_long_unsigned = 6
            OctetString = 9
            OCTET_STRING = 9
            cOctetString = 9
            visible_string = 10
            [String] = 10
            Str = 10
            dlms_do_string = 10
            UTF8String = 12
            utf8_string = 12
            string_utf8 = 12
            bcd = 13
            int_8 = 15
            int8 = 15
            [SByte] = 15
            int_16 = 16
            Int16 = 16
            [UNSIGNED] = 17
            uint_8 = 17
            [Byte] = 17
            LONG_UNSIGNED = 18
            uint_16 = 18
            UInt16 = 18
            compact_array = 19
            long64 = 20
            int_64 = 20
            Int64 = 20
            LONG64_UNSIGNED = 21
            uint_64 = 21
            UInt64 = 21
            dlms_do_long64_unsigned = 21
            enumX = 22
            float32 = 23
            real_32 = 23
            float64 = 24
            real_64 = 24
            DATE_TIME = 25
            DATETIME = 25
            TimeDate = 25
            [DATE] = 26
            dateX = 26
            TIME = 27
            timeX = 27
            ObjectDescriptor = 100
            status = 101
            uint_32_be = 102
            int_32_be = 103
            int_64_be = 104
            dint_32 = 105
            dint_32_be = 106
            dint_64 = 107
            dint_64_be = 108
            date_time_s = 109
            timezone_63 = 110
            time_mbus = 111
            date_time_mbus = 112
            fixed_point_32 = 113
            unicode_string = 114
            ''' <summary>
            ''' The cArrayOf members must stay contiguous from 120 to 131: IsCollection tests them
            ''' as the range cArrayOfBoolean To cArrayOfNibbleString, so a member added outside it
            ''' is not a collection, and any other type given a number inside it becomes one.
            ''' </summary>
            cArrayOfBoolean = 120
            cArrayOfInteger8 = 121
            cArrayOfInteger16 = 122
            cArrayOfInteger32 = 123
            cArrayOfUInteger8 = 124
            cArrayOfUInteger16 = 125
            cArrayOfUInteger32 = 126
            cArrayOfFloat32 = 127
            cArrayOfFloat64 = 128
            cArrayOfBitString = 129
            cArrayOfHexString = 130
            cArrayOfNibbleString = 131
            register_int8 = 140
            register_int16 = 141
            register_int32 = 142
            register_int64 = 143
            register_uint8 = 144
            register_uint16 = 145
            register_uint32 = 146
            auto_int8 = 150
            auto_int16 = 151
            auto_int32 = 152
            STimeTicks = 160
            STimeSec = 161
            STimeMin = 162
            STimeHour = 163
            math_date_date_base = 170
            math_date_date_time_base = 171
            date_date_time_base = 172
            math_variant_date_time = 173
            math_variant_time = 174
            ''' <summary>
            ''' IsDateTime tests 212-216 as one range, so any type given a number in it counts as
            ''' date/time.
            ''' </summary>
            CdtStatuslessDateTime = 212
            CdtDateTime = 213
            DateTime_YWd_MD_HM = 214
            CdtDate = 215
            CdtTime = 216
            dontcare = 255
        End Enum

        ''' <summary>
        ''' The first three quantities are what CosemUnitScaleStructConversion.PhysicalQuantity
        ''' returns for the energy and power unit codes; any other unit gives Undefined (0).
        ''' </summary>
        Public Enum PhysicalQuantities
            Undefined = 0
            ActiveEnergy = 1
            ACTIVE_ENERGY = 1
            ReactiveEnergy = 2
            REACTIVE_ENERGY = 2
            ApparentEnergy = 3
            APPARENT_ENERGY = 3
            ' Units of the M-Bus registers, numbered as the DLMS unit codes.
            Volume = 13
            CorrectedVolume = 14
            EnergyJoule = 25
            EnergyWattHour = 30
            NoUnit = 255
        End Enum

        ''' <summary>Attribute indexes of the profile generic class.</summary>
        Public Enum ObjectAttributeIDs
            LogicalName = 1
            Buffer = 2
            CaptureObjects = 3
            CapturePeriod = 4
        End Enum

        ''' <summary>Day names in COSEM order (1 = Monday).</summary>
        Public Enum GregorianShortDayNames
            Mon = 1
            Tue = 2
            Wed = 3
            Thu = 4
            Fri = 5
            Sat = 6
            Sun = 7
        End Enum

        ''' <summary>True for the types whose value is a list of child fields.</summary>
        Public Shared Function IsCollection(ByVal aType As CosemDataTypes) As Boolean
            ' Aliases need no case of their own: DArray and Struct have the values 1 and 2 and so
            ' match the Array and Structure case. Example: cArrayOfFloat32 (127) lies in 120-131
            ' and gives True; register_int8 (140) and OctetString (9) give False.
            Select Case aType
                Case CosemDataTypes.Array, CosemDataTypes.Structure, CosemDataTypes.compact_array
                    Return True
                Case CosemDataTypes.cArrayOfBoolean To CosemDataTypes.cArrayOfNibbleString
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>True for the date, time and date-time types.</summary>
        Public Shared Function IsDateTime(ByVal aType As CosemDataTypes) As Boolean
            ' Only 25-27 and 212-216 count. Example: CdtDate (215) lies in 212-216 and gives True,
            ' as does DATETIME, which shares 25 with DATE_TIME; date_time_s (109) and
            ' date_time_mbus (112) give False.
            Select Case aType
                Case CosemDataTypes.DATE_TIME, CosemDataTypes.DATE, CosemDataTypes.TIME,
                     CosemDataTypes.CdtStatuslessDateTime To CosemDataTypes.CdtTime
                    Return True
                Case Else
                    Return False
            End Select
        End Function
    End Class

    ''' <summary>
    ''' A field's data type as an object: compares with <see cref="CosemTypes.CosemDataTypes"/>
    ''' values and converts from the tag number or the type name as text.
    ''' </summary>
    Public Class CosemDataType
        Implements IEquatable(Of CosemDataType)

        ''' <summary>
        ''' The only state; set once in a constructor and never changed, so equality, hashing and
        ''' ToString depend on it alone.
        ''' </summary>
        Private ReadOnly m_Value As CosemTypes.CosemDataTypes

        Public Sub New(ByVal aValue As CosemTypes.CosemDataTypes)
            m_Value = aValue
        End Sub

        ''' <summary>
        ''' No range check: any integer is cast, so 7 or 300 give a CosemDataType whose value has no
        ''' enum name; Parse passes every numeric text through here.
        ''' </summary>
        Public Sub New(ByVal aValue As Integer)
            m_Value = CType(aValue, CosemTypes.CosemDataTypes)
        End Sub

        Public ReadOnly Property Value As CosemTypes.CosemDataTypes
            Get
                Return m_Value
            End Get
        End Property

        Public Shared ReadOnly Property DateAndTime As CosemDataType
            Get
                Return New CosemDataType(CosemTypes.CosemDataTypes.DATE_TIME)
            End Get
        End Property
        Public Shared ReadOnly Property [Date] As CosemDataType
            Get
                Return New CosemDataType(CosemTypes.CosemDataTypes.DATE)
            End Get
        End Property
        Public Shared ReadOnly Property Time As CosemDataType
            Get
                Return New CosemDataType(CosemTypes.CosemDataTypes.TIME)
            End Get
        End Property

        ''' <summary>Parses a tag number ("9") or a type name ("octet_string").</summary>
        Public Shared Function Parse(ByVal aText As String) As CosemDataType
            If aText Is Nothing Then Return Nothing
            Dim lText As String = aText.Trim()
            Dim lNumber As Integer
            ' Numbers are tried first after trimming, so " 9 " gives OctetString and "-1" gives
            ' Undefined; numbers that are not tags are accepted unchecked.
            If Integer.TryParse(lText, NumberStyles.Integer, CultureInfo.InvariantCulture, lNumber) Then Return New CosemDataType(lNumber)
            Dim lValue As CosemTypes.CosemDataTypes
            ' Names match without regard to case, so "octet_string" finds OCTET_STRING and
            ' "struct" finds Struct, each resolving to the value its aliases share.
            If [Enum].TryParse(lText, True, lValue) Then Return New CosemDataType(lValue)
            ' Reached for an empty or blank text and for any unknown name, since neither parse
            ' succeeds on them; the message quotes the untrimmed input.
            Throw New FormatException("Unknown COSEM data type '" & aText & "'.")
        End Function

        Public Shared Widening Operator CType(ByVal aValue As CosemTypes.CosemDataTypes) As CosemDataType
            Return New CosemDataType(aValue)
        End Operator
        ''' <summary>
        ''' Nothing maps to Undefined instead of throwing; the Integer conversion below does the
        ''' same and yields -1.
        ''' </summary>
        Public Shared Narrowing Operator CType(ByVal aValue As CosemDataType) As CosemTypes.CosemDataTypes
            If aValue Is Nothing Then Return CosemTypes.CosemDataTypes.Undefined
            Return aValue.m_Value
        End Operator
        Public Shared Narrowing Operator CType(ByVal aValue As CosemDataType) As Integer
            If aValue Is Nothing Then Return CInt(CosemTypes.CosemDataTypes.Undefined)
            Return CInt(aValue.m_Value)
        End Operator
        Public Shared Narrowing Operator CType(ByVal aText As String) As CosemDataType
            Return Parse(aText)
        End Operator

        ''' <summary>
        ''' Nothing never equals an enum value, not even Undefined, although CType(Nothing,
        ''' CosemDataTypes) gives Undefined.
        ''' </summary>
        Public Shared Operator =(ByVal a As CosemDataType, ByVal b As CosemTypes.CosemDataTypes) As Boolean
            Return a IsNot Nothing AndAlso a.m_Value = b
        End Operator
        Public Shared Operator <>(ByVal a As CosemDataType, ByVal b As CosemTypes.CosemDataTypes) As Boolean
            Return Not (a = b)
        End Operator
        Public Shared Operator =(ByVal a As CosemTypes.CosemDataTypes, ByVal b As CosemDataType) As Boolean
            Return b = a
        End Operator
        Public Shared Operator <>(ByVal a As CosemTypes.CosemDataTypes, ByVal b As CosemDataType) As Boolean
            Return Not (b = a)
        End Operator
        Public Shared Operator =(ByVal a As CosemDataType, ByVal b As CosemDataType) As Boolean
            ' Two Nothing operands are equal, and one Nothing is unequal to anything; otherwise
            ' the values decide, so Struct and Structure compare equal.
            If a Is Nothing OrElse b Is Nothing Then Return a Is b
            Return a.m_Value = b.m_Value
        End Operator
        Public Shared Operator <>(ByVal a As CosemDataType, ByVal b As CosemDataType) As Boolean
            Return Not (a = b)
        End Operator

        Public Overloads Function Equals(ByVal aOther As CosemDataType) As Boolean Implements IEquatable(Of CosemDataType).Equals
            Return aOther IsNot Nothing AndAlso aOther.m_Value = m_Value
        End Function
        ''' <summary>
        ''' TryCast turns any other object into Nothing, so a boxed CosemDataTypes value is not
        ''' equal here, even though the = operator with an enum compares the values.
        ''' </summary>
        Public Overrides Function Equals(ByVal aObject As Object) As Boolean
            Return Equals(TryCast(aObject, CosemDataType))
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return CInt(m_Value)
        End Function
        ''' <summary>
        ''' The number, not the name, is written, so Parse on the result takes the numeric path and
        ''' round-trips: Structure gives "2" and Parse("2") gives the value 2 back.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return CInt(m_Value).ToString(CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
