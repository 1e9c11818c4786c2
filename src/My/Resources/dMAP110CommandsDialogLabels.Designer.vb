Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  A strongly typed resource class for looking up localized strings: Dialog texts: &lt;command&gt;_&lt;attribute&gt;[_&lt;value&gt;] (DialogText, PreLabel, PostLabel with {0} for the maximum length, &lt;command&gt;_Enum&lt;value&gt; for enumerations).
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class dMAP110CommandsDialogLabels

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NORLANIA.dMAP110.Client.Forms.dMAP110CommandsDialogLabels", GetType(dMAP110CommandsDialogLabels).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enter the new identification of the meter..
        '''</summary>
        Friend Shared ReadOnly Property Identification_DialogText() As String
            Get
                Return ResourceManager.GetString("Identification_DialogText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Identification:.
        '''</summary>
        Friend Shared ReadOnly Property Identification_PreLabel() As String
            Get
                Return ResourceManager.GetString("Identification_PreLabel", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to (1 to {0} characters).
        '''</summary>
        Friend Shared ReadOnly Property Identification_PostLabel() As String
            Get
                Return ResourceManager.GetString("Identification_PostLabel", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Enter the new demand threshold of the meter..
        '''</summary>
        Friend Shared ReadOnly Property DemandThreshold_DialogText() As String
            Get
                Return ResourceManager.GetString("DemandThreshold_DialogText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Demand threshold in W (0 to 999999):.
        '''</summary>
        Friend Shared ReadOnly Property DemandThreshold_PreLabel() As String
            Get
                Return ResourceManager.GetString("DemandThreshold_PreLabel", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to (at most {0} digits).
        '''</summary>
        Friend Shared ReadOnly Property DemandThreshold_PostLabel() As String
            Get
                Return ResourceManager.GetString("DemandThreshold_PostLabel", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
