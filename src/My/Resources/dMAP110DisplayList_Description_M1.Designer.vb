Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class dMAP110DisplayList_Description_M1
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NORLANIA.dMAP110.Client.Forms.dMAP110DisplayList_Description_M1", GetType(dMAP110DisplayList_Description_M1).Assembly)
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
        
        Friend Shared ReadOnly Property LN000000000020() As String
            Get
                Return ResourceManager.GetString("LN000000000020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN000000000021() As String
            Get
                Return ResourceManager.GetString("LN000000000021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN000000000022() As String
            Get
                Return ResourceManager.GetString("LN000000000022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600101FF() As String
            Get
                Return ResourceManager.GetString("LN0000600101FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600700FF() As String
            Get
                Return ResourceManager.GetString("LN0000600700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0003600500FF() As String
            Get
                Return ResourceManager.GetString("LN0003600500FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000000FF() As String
            Get
                Return ResourceManager.GetString("LN0100000000FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01000000FFFF() As String
            Get
                Return ResourceManager.GetString("LN01000000FFFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000200FF() As String
            Get
                Return ResourceManager.GetString("LN0100000200FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100616100FF() As String
            Get
                Return ResourceManager.GetString("LN0100616100FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101000800FF() As String
            Get
                Return ResourceManager.GetString("LN0101000800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101000801FF() As String
            Get
                Return ResourceManager.GetString("LN0101000801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101000802FF() As String
            Get
                Return ResourceManager.GetString("LN0101000802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101000803FF() As String
            Get
                Return ResourceManager.GetString("LN0101000803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101000804FF() As String
            Get
                Return ResourceManager.GetString("LN0101000804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101020800FF() As String
            Get
                Return ResourceManager.GetString("LN0101020800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101020801FF() As String
            Get
                Return ResourceManager.GetString("LN0101020801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101020802FF() As String
            Get
                Return ResourceManager.GetString("LN0101020802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101020803FF() As String
            Get
                Return ResourceManager.GetString("LN0101020803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101020804FF() As String
            Get
                Return ResourceManager.GetString("LN0101020804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01010F0800FF() As String
            Get
                Return ResourceManager.GetString("LN01010F0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01011F0700FF() As String
            Get
                Return ResourceManager.GetString("LN01011F0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101200700FF() As String
            Get
                Return ResourceManager.GetString("LN0101200700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101330700FF() As String
            Get
                Return ResourceManager.GetString("LN0101330700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101340700FF() As String
            Get
                Return ResourceManager.GetString("LN0101340700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101470700FF() As String
            Get
                Return ResourceManager.GetString("LN0101470700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104200700FF() As String
            Get
                Return ResourceManager.GetString("LN0104200700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104480700FF() As String
            Get
                Return ResourceManager.GetString("LN0104480700FF", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
