Option Strict On

Imports System.ComponentModel

Namespace NORLANIA.dMAP110.Common

    ''' <summary>
    ''' One object of an IEC meter's display / readout list: its position, virtual name, ID
    ''' string, description, display duration and logical name, and whether it is in the list.
    ''' </summary>
    Public Class IECMeterObjectReference
        Implements INotifyPropertyChanged

        ''' <summary>
        ''' Only the property setters raise PropertyChanged. The constructor writes these fields
        ''' directly, so building an object raises no event.
        ''' </summary>
        Private m_Index As Integer
        Private m_VirtualName As Integer
        Private m_IDString As String
        Private m_Description As String
        Private m_DisplayDuration As String
        Private m_LogicalName As String
        Private m_IsSelected As Boolean

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public Sub New(ByVal aIndex As Integer, ByVal aVirtualName As Integer, ByVal aIDString As String, ByVal aDescription As String,
                       ByVal aDisplayDuration As String, ByVal aLogicalName As String, ByVal aIsSelected As Boolean)
            m_Index = aIndex
            m_VirtualName = aVirtualName
            m_IDString = aIDString
            m_Description = aDescription
            m_DisplayDuration = aDisplayDuration
            m_LogicalName = aLogicalName
            m_IsSelected = aIsSelected
        End Sub

        ''' <summary>
        ''' Object.Equals compares by value, so setting IsSelected to True when it is already True
        ''' raises nothing. Strings match by content, and Nothing equals Nothing. The field is
        ''' written before the event is raised, so a handler reading the property sees the new
        ''' value.
        ''' </summary>
        Private Sub SetValue(Of T)(ByRef aField As T, ByVal aValue As T, ByVal aName As String)
            If Object.Equals(aField, aValue) Then Return
            aField = aValue
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(aName))
        End Sub

        Public Property Index As Integer
            Get
                Return m_Index
            End Get
            Set(value As Integer)
                ' The field is passed ByRef, so SetValue assigns m_Index itself, not a copy.
                SetValue(m_Index, value, NameOf(Index))
            End Set
        End Property
        Public Property VirtualName As Integer
            Get
                Return m_VirtualName
            End Get
            Set(value As Integer)
                SetValue(m_VirtualName, value, NameOf(VirtualName))
            End Set
        End Property
        Public Property IDString As String
            Get
                Return m_IDString
            End Get
            Set(value As String)
                SetValue(m_IDString, value, NameOf(IDString))
            End Set
        End Property
        Public Property Description As String
            Get
                Return m_Description
            End Get
            Set(value As String)
                SetValue(m_Description, value, NameOf(Description))
            End Set
        End Property
        Public Property DisplayDuration As String
            Get
                Return m_DisplayDuration
            End Get
            Set(value As String)
                SetValue(m_DisplayDuration, value, NameOf(DisplayDuration))
            End Set
        End Property
        Public Property LogicalName As String
            Get
                Return m_LogicalName
            End Get
            Set(value As String)
                SetValue(m_LogicalName, value, NameOf(LogicalName))
            End Set
        End Property
        Public Property IsSelected As Boolean
            Get
                Return m_IsSelected
            End Get
            Set(value As Boolean)
                SetValue(m_IsSelected, value, NameOf(IsSelected))
            End Set
        End Property

        Public Overrides Function ToString() As String
            ' With IDString "ID1" and Description "Total" the result is "ID1 Total". If IDString
            ' is Nothing, Format gives " Total" and Trim turns it into "Total"; with both Nothing
            ' the result is an empty string.
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0} {1}", m_IDString, m_Description).Trim()
        End Function
    End Class

End Namespace
