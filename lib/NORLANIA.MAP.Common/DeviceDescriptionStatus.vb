Option Strict On

Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' Reads and writes the status word of a device description's DD row. Bits 0-7 hold the
    ''' description type, bits 8-15 the source of the object list, bits 16-23 the value format.
    ''' </summary>
    Public Class DeviceDescriptionStatus

        Public Enum DeviceDescriptionTypes
            SimpleModel = 0
            ModelDD = 1
            DDSubset = 2
            IDIS_Standard = 3
        End Enum

        Public Enum DeviceObjectListSources
            DeviceDescription = 0
            Device = 1
        End Enum

        Public Enum ModelValuesFormats
            Text = 0
            BinaryText = 1
        End Enum

        ''' <summary>
        ''' Every property reads and writes straight through this row, so each change lands in the
        ''' row's Status column at once and no copy of the word is kept here.
        ''' </summary>
        Private ReadOnly m_Row As DeviceDescriptionDataSet.DDsRow

        Public Sub New(ByVal aRow As DeviceDescriptionDataSet.DDsRow)
            If aRow Is Nothing Then Throw New ArgumentNullException(NameOf(aRow))
            m_Row = aRow
        End Sub

        Public ReadOnly Property Row As DeviceDescriptionDataSet.DDsRow
            Get
                Return m_Row
            End Get
        End Property

        Private Property Word As Integer
            Get
                ' A null Status reads as 0, so all three parts then read as their first members:
                ' SimpleModel, DeviceDescription and Text.
                If m_Row.IsStatusNull Then Return 0
                Return m_Row.Status
            End Get
            Set(value As Integer)
                ' Any setter stores the whole word, so after the first write the Status column is
                ' no longer null.
                m_Row.Status = value
            End Set
        End Property

        Private Function GetPart(ByVal aShift As Integer) As Integer
            ' Shifts the wanted byte down and masks it; for example, word &H010203 with shift 8
            ' gives &H02.
            Return (Word >> aShift) And &HFF
        End Function

        Private Sub SetPart(ByVal aShift As Integer, ByVal aValue As Integer)
            ' Clears the target byte and ORs in the new value cut to 8 bits, leaving the other
            ' bytes as they were; for example, word &H010203, shift 8, value 5 gives &H010503.
            Word = (Word And Not (&HFF << aShift)) Or ((aValue And &HFF) << aShift)
        End Sub

        Public Property DeviceDescriptionType As DeviceDescriptionTypes
            Get
                ' CType does not check the enum, so a byte with no matching member comes back as
                ' that bare number.
                Return CType(GetPart(0), DeviceDescriptionTypes)
            End Get
            Set(value As DeviceDescriptionTypes)
                SetPart(0, CInt(value))
            End Set
        End Property

        Public Property DeviceObjectListSource As DeviceObjectListSources
            Get
                Return CType(GetPart(8), DeviceObjectListSources)
            End Get
            Set(value As DeviceObjectListSources)
                SetPart(8, CInt(value))
            End Set
        End Property

        Public Property ModelValuesFormat As ModelValuesFormats
            Get
                Return CType(GetPart(16), ModelValuesFormats)
            End Get
            Set(value As ModelValuesFormats)
                SetPart(16, CInt(value))
            End Set
        End Property
    End Class

End Namespace
