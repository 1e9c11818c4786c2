Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  A strongly typed resource class for looking up localized strings: Default texts by text type and command type (OutputText_Read ...); %TreeText is the command's tree text, %ErrorText_Read/_Write/_Execute the error defaults. \t and \n stand for tab and line break.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class dMAP110CommandDefaults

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NORLANIA.dMAP110.Client.Forms.dMAP110CommandDefaults", GetType(dMAP110CommandDefaults).Assembly)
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
        '''  Looks up a localized string similar to %TreeText read..
        '''</summary>
        Friend Shared ReadOnly Property OutputText_Read() As String
            Get
                Return ResourceManager.GetString("OutputText_Read", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %TreeText written..
        '''</summary>
        Friend Shared ReadOnly Property OutputText_Write() As String
            Get
                Return ResourceManager.GetString("OutputText_Write", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %TreeText executed..
        '''</summary>
        Friend Shared ReadOnly Property OutputText_Execute() As String
            Get
                Return ResourceManager.GetString("OutputText_Execute", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %TreeText done..
        '''</summary>
        Friend Shared ReadOnly Property OutputText_Internal() As String
            Get
                Return ResourceManager.GetString("OutputText_Internal", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reading %TreeText ....
        '''</summary>
        Friend Shared ReadOnly Property ProgressText_Read() As String
            Get
                Return ResourceManager.GetString("ProgressText_Read", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Writing %TreeText ....
        '''</summary>
        Friend Shared ReadOnly Property ProgressText_Write() As String
            Get
                Return ResourceManager.GetString("ProgressText_Write", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Executing %TreeText ....
        '''</summary>
        Friend Shared ReadOnly Property ProgressText_Execute() As String
            Get
                Return ResourceManager.GetString("ProgressText_Execute", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Processing %TreeText ....
        '''</summary>
        Friend Shared ReadOnly Property ProgressText_Internal() As String
            Get
                Return ResourceManager.GetString("ProgressText_Internal", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %TreeText could not be read..
        '''</summary>
        Friend Shared ReadOnly Property ErrorText_Read() As String
            Get
                Return ResourceManager.GetString("ErrorText_Read", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %TreeText could not be written..
        '''</summary>
        Friend Shared ReadOnly Property ErrorText_Write() As String
            Get
                Return ResourceManager.GetString("ErrorText_Write", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %TreeText could not be executed..
        '''</summary>
        Friend Shared ReadOnly Property ErrorText_Execute() As String
            Get
                Return ResourceManager.GetString("ErrorText_Execute", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to %TreeText failed..
        '''</summary>
        Friend Shared ReadOnly Property ErrorText_Internal() As String
            Get
                Return ResourceManager.GetString("ErrorText_Internal", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
