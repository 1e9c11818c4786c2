' Stand-in for the business layer's command handlers (part of the meter simulation, see README): a command family whose typed data sets the generic key/value answer can't fill implements this interface in its own file under stubs/Server/; BlController finds every implementation in this assembly.
Imports NORLANIA.dMAP110.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Answers the DataSet requests (ExecuteCmd) of the commands it knows, from and to the state
    ''' of the simulated meter. Errors of the answer go into the header's Errors table.
    ''' </summary>
    Public Interface IMeterCommandHandler

        ''' <summary>True when this handler answers the command.</summary>
        Function CanHandle(ByVal aCommandName As String) As Boolean

        ''' <summary>
        ''' Answers a read (aCmdData replaced by the typed set the command expects) or applies a
        ''' write or execute of aCmdData to the meter. aCommandType is the header's command type.
        ''' </summary>
        Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet)

    End Interface

End Namespace
