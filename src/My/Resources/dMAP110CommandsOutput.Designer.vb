Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  A strongly typed resource class for looking up localized strings: Output texts of the commands: &lt;command&gt;_&lt;Read|Write|Execute&gt;, then &lt;command&gt;. Every %Tag names a value of the meter's answer (a dialog field of Commands.xml).
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class dMAP110CommandsOutput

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NORLANIA.dMAP110.Client.Forms.dMAP110CommandsOutput", GetType(dMAP110CommandsOutput).Assembly)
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
        '''  Looks up a localized string similar to Identification: %MyValue.
        '''</summary>
        Friend Shared ReadOnly Property Identification_Read() As String
            Get
                Return ResourceManager.GetString("Identification_Read", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Identification written:\t%MyValue.
        '''</summary>
        Friend Shared ReadOnly Property Identification_Write() As String
            Get
                Return ResourceManager.GetString("Identification_Write", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Demand threshold: %MyValue W.
        '''</summary>
        Friend Shared ReadOnly Property DemandThreshold_Read() As String
            Get
                Return ResourceManager.GetString("DemandThreshold_Read", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Demand threshold written:\t%MyValue W.
        '''</summary>
        Friend Shared ReadOnly Property DemandThreshold_Write() As String
            Get
                Return ResourceManager.GetString("DemandThreshold_Write", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Manufacturer test register: %MyValue.
        '''</summary>
        Friend Shared ReadOnly Property ManufacturerTestRegister_Read() As String
            Get
                Return ResourceManager.GetString("ManufacturerTestRegister_Read", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
