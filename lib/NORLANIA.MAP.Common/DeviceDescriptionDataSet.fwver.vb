Imports System.Globalization

Namespace NORLANIA.MAP.Common

    Partial Public Class DeviceDescriptionDataSet

        Partial Public Class DDsRow

            ''' <summary>
            ''' The objects of the description, in the order they were added (a description holds
            ''' the objects of its one DD row).
            ''' </summary>
            Public ReadOnly Property ChildObjects As RowList(Of ObjectsRow)
                Get
                    Dim lSet As DeviceDescriptionDataSet = TryCast(Table.DataSet, DeviceDescriptionDataSet)
                    Dim lList As New List(Of ObjectsRow)
                    If lSet IsNot Nothing Then
                        For Each lRow As ObjectsRow In lSet.Objects
                            If lRow.RowState <> DataRowState.Deleted AndAlso lRow.RowState <> DataRowState.Detached Then lList.Add(lRow)
                        Next
                        lList.Sort(Function(a, b) a.ObjectID.CompareTo(b.ObjectID))
                    End If
                    Return New RowList(Of ObjectsRow)(lList)
                End Get
            End Property

        End Class

        Partial Public Class ObjectsDataTable

            ''' <summary>The attributes of the description the objects belong to.</summary>
            Public ReadOnly Property Attributes As AttributesDataTable
                Get
                    Dim lSet As DeviceDescriptionDataSet = TryCast(DataSet, DeviceDescriptionDataSet)
                    Return If(lSet Is Nothing, Nothing, lSet.Attributes)
                End Get
            End Property

            ''' <summary>
            ''' Adds an object of the description aParentDD (named aObjectName, e.g. "DD.Profile").
            ''' Empty name parts (Nothing) stay null; the selection flag applies to the attributes
            ''' added to the object later through its table, so it is not stored on the object.
            ''' </summary>
            Public Function AddObjectsRow(ByVal aParentDD As DDsRow, ByVal aObjectName As String, ByVal aObjectLogicalName As String,
                                          ByVal aObjectVisibleName As String, ByVal aObjectLocalName As String, ByVal aObjectDescription As String,
                                          ByVal aObjectValueExpression As String, ByVal aClassID As Integer, ByVal aClassVersion As Integer,
                                          ByVal aClassSubtypeID As Integer, ByVal aClassSubtypeVersion As Integer, ByVal aSelected As Boolean,
                                          ByVal aStatus As Object) As ObjectsRow
                If aParentDD IsNot Nothing AndAlso aParentDD.Table.DataSet IsNot DataSet Then
                    Throw New ArgumentException("The DD row belongs to another device description.", "aParentDD")
                End If
                Dim lRow As ObjectsRow = AddObjectsRow(aClassID, aObjectLogicalName, aObjectName, aClassVersion, aClassSubtypeID, aClassSubtypeVersion)
                If aObjectLogicalName Is Nothing Then lRow("ObjectLogicalName") = DBNull.Value
                If aObjectVisibleName IsNot Nothing Then lRow.ObjectVisibleName = aObjectVisibleName
                Return lRow
            End Function

        End Class

        Partial Public Class ObjectsRow

            ''' <summary>
            ''' The object's name without its description prefix: the last part of the dotted
            ''' object name ("DD.Profile" gives "Profile"); Nothing without a name.
            ''' </summary>
            Public ReadOnly Property ObjectLocalName As String
                Get
                    Dim lName As String = ObjectName
                    If lName Is Nothing Then Return Nothing
                    Dim lDot As Integer = lName.LastIndexOf("."c)
                    Return If(lDot < 0, lName, lName.Substring(lDot + 1))
                End Get
            End Property

        End Class

        Partial Public Class AttributesDataTable

            Private m_ByAttributeName As Dictionary(Of String, AttributesRow) = Nothing

            ''' <summary>Sets the selection flag of every attribute to aSelected.</summary>
            Public Sub ResetAllSelection(ByVal aSelected As Boolean)
                For Each lRow As AttributesRow In Me
                    If lRow.RowState <> DataRowState.Deleted AndAlso lRow.Selected <> aSelected Then lRow.Selected = aSelected
                Next
            End Sub

            ''' <summary>
            ''' Starts a series of look-ups of attributes by name: the attributes present now are
            ''' indexed for FindByAttributeName, attributes added later are found by search.
            ''' </summary>
            Public Sub BeginFindByAttribute()
                m_ByAttributeName = New Dictionary(Of String, AttributesRow)(StringComparer.OrdinalIgnoreCase)
                For Each lRow As AttributesRow In Me
                    If lRow.RowState = DataRowState.Deleted OrElse lRow.IsAttributeNameNull Then Continue For
                    If Not m_ByAttributeName.ContainsKey(lRow.AttributeName) Then m_ByAttributeName.Add(lRow.AttributeName, lRow)
                Next
            End Sub

            ''' <summary>Attribute by full name through the index of BeginFindByAttribute, Nothing when it isn't indexed.</summary>
            Private Function FindIndexed(ByVal aAttributeName As String) As AttributesRow
                Dim lRow As AttributesRow = Nothing
                If m_ByAttributeName IsNot Nothing AndAlso aAttributeName IsNot Nothing AndAlso
                   m_ByAttributeName.TryGetValue(aAttributeName, lRow) AndAlso
                   lRow.RowState <> DataRowState.Deleted AndAlso lRow.RowState <> DataRowState.Detached Then
                    Return lRow
                End If
                Return Nothing
            End Function

        End Class

        Partial Public Class FieldsRow

            ''' <summary>Deletes the field's child fields (depth first), then the field itself.</summary>
            Public Sub DeleteRecursive()
                For Each lChild As FieldsRow In ChildFields
                    lChild.DeleteRecursive()
                Next
                If RowState <> DataRowState.Deleted AndAlso RowState <> DataRowState.Detached Then Delete()
            End Sub

        End Class

    End Class

End Namespace
