' Opens the prepayment charge feature through the base feature setup, which selects it by the
' PrepaymentChargeFeatureV2 type name.
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdPrepaymentCharge
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

#Region " Init Feature"

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        Feature = Me.InitFeatureBase(aFeatureTitle, GetType(PrepaymentChargeFeatureV2).Name())
        Return True

    End Function
#End Region

End Class
