Imports System.ComponentModel
Imports System.Globalization

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ' The range of the selection as the date fields show it (added by helper wpf2 for the
    ' profile buffer commands, which write it into the command header and the command message).
    Partial Public Class ProfileBufferSelector1Control

        Public Const VISIBLE_DATE_TIME_FORMAT As String = "yyyy-MM-dd HH:mm"

        ''' <summary>The start of the range as shown, e.g. "2024-03-01 00:00".</summary>
        <Browsable(False)>
        Public ReadOnly Property Selector1ParameterFromVisibleValue As String
            Get
                Return Selector1ParameterFromValue.ToString(VISIBLE_DATE_TIME_FORMAT, CultureInfo.InvariantCulture)
            End Get
        End Property

        ''' <summary>The end of the range as shown.</summary>
        <Browsable(False)>
        Public ReadOnly Property Selector1ParameterToVisibleValue As String
            Get
                Return Selector1ParameterToValue.ToString(VISIBLE_DATE_TIME_FORMAT, CultureInfo.InvariantCulture)
            End Get
        End Property

    End Class

End Namespace
