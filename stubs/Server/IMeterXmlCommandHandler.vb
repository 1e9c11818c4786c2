' Stand-in for the business layer's command handlers of the XML transport (part of the meter simulation, see README): a command family whose answer is more than one value per dialog field (profile and log buffers, streams) implements this interface in its own file under stubs/Server/; BlController finds every implementation in this assembly.
Imports System.Xml

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Answers the XML requests (ExecuteCommand) of the commands it knows from the state of the
    ''' simulated meter.
    ''' </summary>
    Public Interface IMeterXmlCommandHandler

        ''' <summary>True when this handler answers the command.</summary>
        Function CanHandle(ByVal aCommandName As String) As Boolean

        ''' <summary>
        ''' Answers a request: aRequest holds its values (key "Parent/Child" for nested ones),
        ''' aCommandType its Type attribute. The content of the command's answer element goes to
        ''' aContent; errors (type, text) go to aErrors (READERROR for reads the meter cannot
        ''' answer, MAP for refused requests).
        ''' </summary>
        Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCommandType As String, ByVal aRequest As List(Of KeyValuePair(Of String, String)), ByVal aErrors As List(Of KeyValuePair(Of String, String)), ByVal aContent As XmlWriter)

    End Interface

End Namespace
