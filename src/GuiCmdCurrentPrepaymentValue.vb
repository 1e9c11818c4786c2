' Current-value command that also turns raw values of two logical names into tooltip text.
' GetToolTip is shared and needs no instance. It returns String.Empty for an empty name or value,
' for any other logical name, and for any value it has no text for.
Imports NORLANIA.dMAP110.Common

''' <summary>
''' FSCW-7645 MapticCodeDataFlags
''' </summary>
Public Class GuiCmdCurrentPrepaymentValue
    Inherits GuiCmdCurrentValue

#Region "Constructor"

    ''' <summary>
    ''' FSCW-7645
    ''' </summary>
    Public Sub New(ByRef aMainFrame As dMAP110, aCommandName As String, aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        ' Uses the runtime type name, so traces from this command or a subclass carry that class's
        ' own name.
        Tracer.Name = Me.GetType().Name
        Tracer.Trace("New")
    End Sub

#End Region

#Region "Methods"

    Public Shared Function GetToolTip(aLogicalName As String, aValue As String) As String
        If Not String.IsNullOrEmpty(aLogicalName) AndAlso Not String.IsNullOrEmpty(aValue) Then
            Select Case aLogicalName
                Case "0-0:199.32.3;3"
                    If Not (String.IsNullOrEmpty(aValue) OrElse Not IsNumeric(aValue)) Then
                        ' Trim("0") removes zeros from both ends. So "0" or "000" gives the
                        ' not-tampered text, and "0100" trims to "1" and gives the tampered text.
                        If String.IsNullOrEmpty(aValue.Trim("0")) Then
                            Return String.Format("({0}) {1}", aValue, My.Resources.IDS_NOT_TAMPERED)
                        End If
                        Return String.Format("({0}) {1}", aValue, My.Resources.IDS_TAMPERED)
                    End If
                Case "0-0:19.0.0;2"
                    If (Not String.IsNullOrEmpty(aValue) AndAlso IsNumeric(aValue)) Then
                        ' Only 1 and 2 have texts; for example, "2" gives "(2) " plus the prepay
                        ' text. Any other number falls through to String.Empty.
                        Select Case CInt(aValue)
                            Case 1
                                Return "(1) " & My.Resources.IDS_PAYMENT_MODE_CREDIT
                            Case 2
                                Return "(2) " & My.Resources.IDS_PAYMENT_MODE_PREPAY
                        End Select
                    End If
            End Select

        End If
        Return String.Empty

    End Function

#End Region

End Class
