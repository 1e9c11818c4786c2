Imports System.IO
Imports System.Xml

Namespace NORLANIA.General.Common

    ''' <summary>
    ''' Reads and writes bundle files: several data sets (a command header and its data) in one XML
    ''' file of a product. The root element DataSetBundle carries the product; each data set is a
    ''' BundleItem with its position (Index, from 0 in writing order) holding the data set's XML.
    ''' </summary>
    Public NotInheritable Class DataSetUtility

        Public Const BUNDLE_ELEMENT As String = "DataSetBundle"
        Public Const ITEM_ELEMENT As String = "BundleItem"

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Writes the data sets in the dictionary's order, each with its write mode.
        ''' </summary>
        Public Shared Sub WriteXmlDataSetBundle(ByVal aFileName As String, ByVal aDataSets As Dictionary(Of DataSet, XmlWriteMode), ByVal aProductName As String)
            Dim lSettings As New XmlWriterSettings With {.Indent = True}
            Using lWriter As XmlWriter = XmlWriter.Create(aFileName, lSettings)
                lWriter.WriteStartDocument()
                lWriter.WriteStartElement(BUNDLE_ELEMENT)
                lWriter.WriteAttributeString("Product", If(aProductName, ""))
                Dim lIndex As Integer = 0
                For Each lItem As KeyValuePair(Of DataSet, XmlWriteMode) In aDataSets
                    lWriter.WriteStartElement(ITEM_ELEMENT)
                    lWriter.WriteAttributeString("Index", lIndex.ToString(Globalization.CultureInfo.InvariantCulture))
                    lWriter.WriteAttributeString("DataSetName", lItem.Key.DataSetName)
                    lItem.Key.WriteXml(lWriter, lItem.Value)
                    lWriter.WriteEndElement()
                    lIndex += 1
                Next
                lWriter.WriteEndElement()
                lWriter.WriteEndDocument()
            End Using
        End Sub

        ''' <summary>
        ''' Reads the data sets of the bundle whose positions are keys of the dictionary.
        ''' </summary>
        ''' <exception cref="InvalidDataException">The file is no bundle of the product, or lacks a position asked for.</exception>
        Public Shared Sub ReadXmlDataSetBundle(ByVal aFileName As String, ByVal aDataSets As Dictionary(Of Integer, DataSet), ByVal aProductName As String)
            Dim lItems As Dictionary(Of Integer, XmlElement) = LoadBundleItems(aFileName, aProductName)
            For Each lItem As KeyValuePair(Of Integer, DataSet) In aDataSets
                ReadItem(lItems, lItem.Key, lItem.Value, aFileName)
            Next
        End Sub

        ''' <summary>
        ''' Reads the data set at one position of the bundle.
        ''' </summary>
        Public Shared Sub ReadXmlDataSetBundle(ByVal aFileName As String, ByVal aIndex As Integer, ByVal aDataSet As DataSet, ByVal aProductName As String)
            ReadItem(LoadBundleItems(aFileName, aProductName), aIndex, aDataSet, aFileName)
        End Sub

        Private Shared Function LoadBundleItems(ByVal aFileName As String, ByVal aProductName As String) As Dictionary(Of Integer, XmlElement)
            Dim lDocument As New XmlDocument With {.XmlResolver = Nothing}
            lDocument.Load(aFileName)
            Dim lRoot As XmlElement = lDocument.DocumentElement
            If lRoot Is Nothing OrElse lRoot.Name <> BUNDLE_ELEMENT Then
                Throw New InvalidDataException(String.Format("'{0}' is no data set bundle.", aFileName))
            End If
            If Not String.IsNullOrEmpty(aProductName) AndAlso Not String.Equals(lRoot.GetAttribute("Product"), aProductName, StringComparison.OrdinalIgnoreCase) Then
                Throw New InvalidDataException(String.Format("'{0}' is no data set bundle of {1}.", aFileName, aProductName))
            End If
            Dim lItems As New Dictionary(Of Integer, XmlElement)
            For Each lNode As XmlNode In lRoot.ChildNodes
                Dim lElement As XmlElement = TryCast(lNode, XmlElement)
                Dim lIndex As Integer
                If lElement IsNot Nothing AndAlso lElement.Name = ITEM_ELEMENT AndAlso Integer.TryParse(lElement.GetAttribute("Index"), lIndex) Then
                    lItems(lIndex) = lElement
                End If
            Next
            Return lItems
        End Function

        Private Shared Sub ReadItem(ByVal aItems As Dictionary(Of Integer, XmlElement), ByVal aIndex As Integer, ByVal aDataSet As DataSet, ByVal aFileName As String)
            Dim lItem As XmlElement = Nothing
            If Not aItems.TryGetValue(aIndex, lItem) Then
                Throw New InvalidDataException(String.Format("'{0}' holds no data set at position {1}.", aFileName, aIndex))
            End If
            Dim lContent As XmlElement = lItem.ChildNodes.OfType(Of XmlElement)().FirstOrDefault()
            If lContent Is Nothing OrElse aDataSet Is Nothing Then Return
            ' An inline schema (written with WriteSchema) is merged first, so that tables the data
            ' set already holds without their columns (grids with columns made at run time) get them.
            Dim lSchema As XmlElement = lContent.ChildNodes.OfType(Of XmlElement)().FirstOrDefault(Function(e) e.LocalName = "schema" AndAlso e.NamespaceURI = "http://www.w3.org/2001/XMLSchema")
            If lSchema IsNot Nothing Then
                MergeSchema(aDataSet, lSchema)
                lContent.RemoveChild(lSchema)
            End If
            Using lReader As New XmlNodeReader(lContent)
                aDataSet.ReadXml(lReader, If(lSchema IsNot Nothing, XmlReadMode.IgnoreSchema, XmlReadMode.Auto))
            End Using
        End Sub

        ''' <summary>
        ''' Adds the tables and columns of an inline schema that the data set lacks (Mono's
        ''' ReadXmlSchema adds no columns to a table the data set already has).
        ''' </summary>
        Private Shared Sub MergeSchema(ByVal aDataSet As DataSet, ByVal aSchema As XmlElement)
            Dim lSchemaSet As New DataSet()
            Using lSchemaReader As New XmlNodeReader(aSchema)
                lSchemaSet.ReadXmlSchema(lSchemaReader)
            End Using
            For Each lTable As DataTable In lSchemaSet.Tables
                Dim lTarget As DataTable = aDataSet.Tables(lTable.TableName)
                If lTarget Is Nothing Then
                    aDataSet.Tables.Add(lTable.Clone())
                    Continue For
                End If
                For Each lColumn As DataColumn In lTable.Columns
                    If Not lTarget.Columns.Contains(lColumn.ColumnName) Then
                        lTarget.Columns.Add(New DataColumn(lColumn.ColumnName, lColumn.DataType) With {.Caption = lColumn.Caption, .ColumnMapping = lColumn.ColumnMapping, .ReadOnly = lColumn.ReadOnly})
                    End If
                Next
            Next
        End Sub

    End Class

End Namespace
