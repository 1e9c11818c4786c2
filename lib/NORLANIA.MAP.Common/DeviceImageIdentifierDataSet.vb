Imports System.ComponentModel
Imports System.Globalization

Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' The image identifiers a device accepts for an image transfer (COSEM image transfer,
    ''' image_transfer_initiate): which kind of image each one is, the value sent to the device and
    ''' the text shown for it. FirmwareSpecificImageIdentifiers lists the identifiers of the active
    ''' firmware, each one referring to its entry of ImageIdentifiers.
    ''' </summary>
    <Serializable(), DesignerCategory("code")>
    Public Class DeviceImageIdentifierDataSet
        Inherits DataSet

        ''' <summary>The kind of image; decides which version the wizard reads after activation.</summary>
        Public Enum ImageTypes
            Undefined = 0
            FirmwareImage
            WMBusImage
            PlcCenelec311Image
            PlcFCCImage
        End Enum

        ''' <summary>How the Text column of FirmwareSpecificImageIdentifiers is composed.</summary>
        Public Enum TextPatterns
            ''' <summary>
            ''' ComposeText treats every pattern other than WithVisibleAndImageValue, undefined
            ''' included, as VisibleValueOnly.
            ''' </summary>
            undefined = 0
            VisibleValueOnly
            WithVisibleAndImageValue
        End Enum

        Private m_ImageIdentifiers As ImageIdentifiersDataTable
        Private m_FirmwareSpecificImageIdentifiers As FirmwareSpecificImageIdentifiersDataTable
        ''' <summary>
        ''' Rows added before TextPattern is first set therefore get the visible value alone.
        ''' </summary>
        Private m_TextPattern As TextPatterns = TextPatterns.undefined

        ''' <summary>
        ''' Both tables are added to the set before the relation is created, because a relation's
        ''' columns must belong to tables of this DataSet.
        ''' </summary>
        Public Sub New()
            MyBase.New("DeviceImageIdentifierDataSet")
            m_ImageIdentifiers = New ImageIdentifiersDataTable()
            m_FirmwareSpecificImageIdentifiers = New FirmwareSpecificImageIdentifiersDataTable()
            Tables.Add(m_ImageIdentifiers)
            Tables.Add(m_FirmwareSpecificImageIdentifiers)
            ' This overload also creates a unique constraint on the parent column and a foreign
            ' key on the child column. Its name must match the one
            ' FirmwareSpecificImageIdentifiersRow passes to GetParentRow.
            Relations.Add("ImageIdentifiers_FirmwareSpecificImageIdentifiers", m_ImageIdentifiers.ImageIdentifierColumn, m_FirmwareSpecificImageIdentifiers.ImageIdentifierColumn)
        End Sub

        Public ReadOnly Property ImageIdentifiers As ImageIdentifiersDataTable
            Get
                Return m_ImageIdentifiers
            End Get
        End Property

        Public ReadOnly Property FirmwareSpecificImageIdentifiers As FirmwareSpecificImageIdentifiersDataTable
            Get
                Return m_FirmwareSpecificImageIdentifiers
            End Get
        End Property

        ''' <summary>Setting the pattern recomposes the Text of every firmware specific identifier.</summary>
        Public Property TextPattern As TextPatterns
            Get
                Return m_TextPattern
            End Get
            Set(ByVal value As TextPatterns)
                ' The pattern is stored first so that rows added later use it as well; the loop
                ' then recomposes the Text of the existing rows from their parent rows.
                m_TextPattern = value
                For Each lRow As FirmwareSpecificImageIdentifiersRow In m_FirmwareSpecificImageIdentifiers.Rows
                    ' Any Text set by hand is overwritten here.
                    lRow.Text = ComposeText(lRow.ImageIdentifiersRow, value)
                Next
            End Set
        End Property

        ''' <summary>Adds an identifier of the active firmware (and its ImageIdentifiers entry).</summary>
        Public Function AddImageIdentifier(ByVal aImageIdentifier As String, ByVal aVisibleValue As String, ByVal aImageType As ImageTypes) As FirmwareSpecificImageIdentifiersRow
            ' The parent row must go in first, because the foreign key rejects a child whose
            ' ImageIdentifier has no parent.
            Dim lIdentifier As ImageIdentifiersRow = CType(m_ImageIdentifiers.NewRow(), ImageIdentifiersRow)
            lIdentifier("ImageIdentifier") = aImageIdentifier
            lIdentifier("VisibleValue") = aVisibleValue
            lIdentifier("ImageType") = CInt(aImageType)
            ' Adding an identifier that is already a key throws a ConstraintException here, before
            ' any firmware specific row exists.
            m_ImageIdentifiers.Rows.Add(lIdentifier)
            Dim lRow As FirmwareSpecificImageIdentifiersRow = CType(m_FirmwareSpecificImageIdentifiers.NewRow(), FirmwareSpecificImageIdentifiersRow)
            lRow("ImageIdentifier") = aImageIdentifier
            ' The new parent row is passed directly because the child is still detached, so its
            ' ImageIdentifiersRow property could not find the parent yet.
            lRow("Text") = ComposeText(lIdentifier, m_TextPattern)
            m_FirmwareSpecificImageIdentifiers.Rows.Add(lRow)
            Return lRow
        End Function

        Private Shared Function ComposeText(ByVal aIdentifier As ImageIdentifiersRow, ByVal aPattern As TextPatterns) As String
            ' This covers a child row with no matching parent row, which then gets an empty Text.
            If aIdentifier Is Nothing Then Return String.Empty
            Select Case aPattern
                Case TextPatterns.WithVisibleAndImageValue
                    ' For example, visible value "A" and identifier "B" give "A (B)". The
                    ' invariant culture keeps the composed text the same on every machine.
                    Return String.Format(CultureInfo.InvariantCulture, "{0} ({1})", aIdentifier.VisibleValue, aIdentifier.ImageIdentifier)
                Case Else
                    Return aIdentifier.VisibleValue
            End Select
        End Function

        Public Class ImageIdentifiersDataTable
            Inherits DataTable

            Public Sub New()
                MyBase.New("ImageIdentifiers")
                Columns.Add("ImageIdentifier", GetType(String))
                Columns.Add("VisibleValue", GetType(String))
                Columns.Add("ImageType", GetType(Integer))
                ' The key makes ImageIdentifier unique and non-null, which the relation needs on
                ' its parent column.
                PrimaryKey = New DataColumn() {Columns("ImageIdentifier")}
            End Sub

            Public ReadOnly Property ImageIdentifierColumn As DataColumn
                Get
                    Return Columns("ImageIdentifier")
                End Get
            End Property

            ''' <summary>
            ''' Together with GetRowType, this makes NewRow build typed rows, so the CType casts in
            ''' AddImageIdentifier succeed.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New ImageIdentifiersRow(aBuilder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(ImageIdentifiersRow)
            End Function
        End Class

        Public Class ImageIdentifiersRow
            Inherits DataRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            Public ReadOnly Property ImageIdentifier As String
                Get
                    ' CStr throws an InvalidCastException when the column holds DBNull.
                    Return CStr(Me("ImageIdentifier"))
                End Get
            End Property

            ''' <summary>The value sent to the device as image identifier.</summary>
            Public ReadOnly Property VisibleValue As String
                Get
                    Return CStr(Me("VisibleValue"))
                End Get
            End Property

            Public ReadOnly Property ImageType As ImageTypes
                Get
                    ' The type is stored as an Integer and cast back without any check, so an
                    ' unknown number passes through unchanged.
                    Return CType(CInt(Me("ImageType")), ImageTypes)
                End Get
            End Property
        End Class

        Public Class FirmwareSpecificImageIdentifiersDataTable
            Inherits DataTable

            Public Sub New()
                MyBase.New("FirmwareSpecificImageIdentifiers")
                Columns.Add("ImageIdentifier", GetType(String))
                ' This table has no primary key of its own; its link to ImageIdentifiers rests
                ' only on the relation's foreign key.
                Columns.Add("Text", GetType(String))
            End Sub

            Public ReadOnly Property ImageIdentifierColumn As DataColumn
                Get
                    Return Columns("ImageIdentifier")
                End Get
            End Property

            Public ReadOnly Property TextColumn As DataColumn
                Get
                    Return Columns("Text")
                End Get
            End Property

            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New FirmwareSpecificImageIdentifiersRow(aBuilder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(FirmwareSpecificImageIdentifiersRow)
            End Function
        End Class

        Public Class FirmwareSpecificImageIdentifiersRow
            Inherits DataRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            Public Property Text As String
                Get
                    Return CStr(Me("Text"))
                End Get
                Set(ByVal value As String)
                    ' A value set here lasts only until TextPattern is set again.
                    Me("Text") = value
                End Set
            End Property

            Public ReadOnly Property ImageIdentifiersRow As ImageIdentifiersRow
                Get
                    ' Returns Nothing when no parent row has this ImageIdentifier, for example
                    ' while the row is still detached.
                    Return CType(GetParentRow("ImageIdentifiers_FirmwareSpecificImageIdentifiers"), ImageIdentifiersRow)
                End Get
            End Property
        End Class

    End Class

End Namespace
