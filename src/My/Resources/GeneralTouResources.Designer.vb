Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class GeneralTouResources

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NORLANIA.dMAP110.Client.Forms.GeneralTouResources", GetType(GeneralTouResources).Assembly)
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

        Friend Shared ReadOnly Property TOU_ACTIVE_DAY_TABLE_TITLE() As String
            Get
                Return ResourceManager.GetString("TOU_ACTIVE_DAY_TABLE_TITLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TOU_ACTIVE_ID() As String
            Get
                Return ResourceManager.GetString("TOU_ACTIVE_ID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TOU_ACTIVE_SEASON_TABLE_TITLE() As String
            Get
                Return ResourceManager.GetString("TOU_ACTIVE_SEASON_TABLE_TITLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TOU_HEADER_TEXT_BEGIN() As String
            Get
                Return ResourceManager.GetString("TOU_HEADER_TEXT_BEGIN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TOU_HEADER_TEXT_DAY_TABLE() As String
            Get
                Return ResourceManager.GetString("TOU_HEADER_TEXT_DAY_TABLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TOU_HEADER_TEXT_END() As String
            Get
                Return ResourceManager.GetString("TOU_HEADER_TEXT_END", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TOU_HEADER_TEXT_SPECIAL_DAY_MONTH() As String
            Get
                Return ResourceManager.GetString("TOU_HEADER_TEXT_SPECIAL_DAY_MONTH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TOU_HEADER_TEXT_SPECIAL_YEAR() As String
            Get
                Return ResourceManager.GetString("TOU_HEADER_TEXT_SPECIAL_YEAR", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TOU_PASSIVE_DAY_TABLE_TITLE() As String
            Get
                Return ResourceManager.GetString("TOU_PASSIVE_DAY_TABLE_TITLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TOU_PASSIVE_ID() As String
            Get
                Return ResourceManager.GetString("TOU_PASSIVE_ID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TOU_PASSIVE_SEASON_TABLE_TITLE() As String
            Get
                Return ResourceManager.GetString("TOU_PASSIVE_SEASON_TABLE_TITLE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TOU_ROW_ERROR_MAX_NUMBER_EXCEED() As String
            Get
                Return ResourceManager.GetString("TOU_ROW_ERROR_MAX_NUMBER_EXCEED", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
