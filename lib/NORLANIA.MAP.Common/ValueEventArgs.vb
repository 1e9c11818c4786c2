Option Strict On

Imports System.IO

Namespace NORLANIA.MAP.Common

    ''' <summary>Event data carrying one Boolean (a state that changed).</summary>
    Public Class BooleanValueEventArgs
        Inherits EventArgs

        Private ReadOnly m_Value As Boolean

        Public Sub New(ByVal aValue As Boolean)
            m_Value = aValue
        End Sub

        Public ReadOnly Property Value As Boolean
            Get
                Return m_Value
            End Get
        End Property
    End Class

    ''' <summary>Event data carrying one string.</summary>
    Public Class StringValueEventArgs
        Inherits EventArgs

        Private ReadOnly m_Value As String

        Public Sub New(ByVal aValue As String)
            m_Value = aValue
        End Sub

        Public ReadOnly Property Value As String
            Get
                Return m_Value
            End Get
        End Property
    End Class

    ''' <summary>Event data carrying a writer the handler writes its part of a file to.</summary>
    Public Class StreamWriterValueEventArgs
        Inherits EventArgs

        Private ReadOnly m_Value As StreamWriter

        Public Sub New(ByVal aValue As StreamWriter)
            m_Value = aValue
        End Sub

        Public ReadOnly Property Value As StreamWriter
            Get
                Return m_Value
            End Get
        End Property
    End Class

End Namespace
