Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class dMAP110DisplayList_IdString_K
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New()
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NORLANIA.dMAP110.Client.Forms.dMAP110DisplayList_IdString_K", GetType(dMAP110DisplayList_IdString_K).Assembly)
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
        
        Friend Shared ReadOnly Property LN000000000001() As String
            Get
                Return ResourceManager.GetString("LN000000000001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN000000000002() As String
            Get
                Return ResourceManager.GetString("LN000000000002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN000000000003() As String
            Get
                Return ResourceManager.GetString("LN000000000003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN000000000004() As String
            Get
                Return ResourceManager.GetString("LN000000000004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN000000000005() As String
            Get
                Return ResourceManager.GetString("LN000000000005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN000000000006() As String
            Get
                Return ResourceManager.GetString("LN000000000006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN000000000007() As String
            Get
                Return ResourceManager.GetString("LN000000000007", resourceCulture)
            End Get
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
        
        Friend Shared ReadOnly Property LN0000010000EF() As String
            Get
                Return ResourceManager.GetString("LN0000010000EF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000010000FF() As String
            Get
                Return ResourceManager.GetString("LN0000010000FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600100FF() As String
            Get
                Return ResourceManager.GetString("LN0000600100FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600101FF() As String
            Get
                Return ResourceManager.GetString("LN0000600101FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600200FF() As String
            Get
                Return ResourceManager.GetString("LN0000600200FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600202FF() As String
            Get
                Return ResourceManager.GetString("LN0000600202FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600207FF() As String
            Get
                Return ResourceManager.GetString("LN0000600207FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600500FD() As String
            Get
                Return ResourceManager.GetString("LN0000600500FD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600500FE() As String
            Get
                Return ResourceManager.GetString("LN0000600500FE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600500FF() As String
            Get
                Return ResourceManager.GetString("LN0000600500FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600600FF() As String
            Get
                Return ResourceManager.GetString("LN0000600600FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600700FF() As String
            Get
                Return ResourceManager.GetString("LN0000600700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600701FF() As String
            Get
                Return ResourceManager.GetString("LN0000600701FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600702FF() As String
            Get
                Return ResourceManager.GetString("LN0000600702FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600703FF() As String
            Get
                Return ResourceManager.GetString("LN0000600703FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600800FF() As String
            Get
                Return ResourceManager.GetString("LN0000600800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600801FF() As String
            Get
                Return ResourceManager.GetString("LN0000600801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600802FF() As String
            Get
                Return ResourceManager.GetString("LN0000600802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600803FF() As String
            Get
                Return ResourceManager.GetString("LN0000600803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600804FF() As String
            Get
                Return ResourceManager.GetString("LN0000600804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600805FF() As String
            Get
                Return ResourceManager.GetString("LN0000600805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600806FF() As String
            Get
                Return ResourceManager.GetString("LN0000600806FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600A00FF() As String
            Get
                Return ResourceManager.GetString("LN0000600A00FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000600A01FF() As String
            Get
                Return ResourceManager.GetString("LN0000600A01FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000603C00FF() As String
            Get
                Return ResourceManager.GetString("LN0000603C00FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000603C01FF() As String
            Get
                Return ResourceManager.GetString("LN0000603C01FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000603C02FF() As String
            Get
                Return ResourceManager.GetString("LN0000603C02FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000603D00FF() As String
            Get
                Return ResourceManager.GetString("LN0000603D00FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000603D01FF() As String
            Get
                Return ResourceManager.GetString("LN0000603D01FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000603D02FF() As String
            Get
                Return ResourceManager.GetString("LN0000603D02FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000603E00FF() As String
            Get
                Return ResourceManager.GetString("LN0000603E00FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000603E01FF() As String
            Get
                Return ResourceManager.GetString("LN0000603E01FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000603E02FF() As String
            Get
                Return ResourceManager.GetString("LN0000603E02FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000604000FF() As String
            Get
                Return ResourceManager.GetString("LN0000604000FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN00006047FFFF() As String
            Get
                Return ResourceManager.GetString("LN00006047FFFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000605A01FF() As String
            Get
                Return ResourceManager.GetString("LN0000605A01FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000605AFFFF() As String
            Get
                Return ResourceManager.GetString("LN0000605AFFFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000608000FF() As String
            Get
                Return ResourceManager.GetString("LN0000608000FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000000FF() As String
            Get
                Return ResourceManager.GetString("LN0100000000FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000001FF() As String
            Get
                Return ResourceManager.GetString("LN0100000001FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000002FF() As String
            Get
                Return ResourceManager.GetString("LN0100000002FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000003FF() As String
            Get
                Return ResourceManager.GetString("LN0100000003FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000100FF() As String
            Get
                Return ResourceManager.GetString("LN0100000100FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000102FF() As String
            Get
                Return ResourceManager.GetString("LN0100000102FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000200FF() As String
            Get
                Return ResourceManager.GetString("LN0100000200FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000201FF() As String
            Get
                Return ResourceManager.GetString("LN0100000201FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000202FF() As String
            Get
                Return ResourceManager.GetString("LN0100000202FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000207FF() As String
            Get
                Return ResourceManager.GetString("LN0100000207FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000900FF() As String
            Get
                Return ResourceManager.GetString("LN0100000900FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100616100FF() As String
            Get
                Return ResourceManager.GetString("LN0100616100FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101090700FE() As String
            Get
                Return ResourceManager.GetString("LN0101090700FE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101090700FF() As String
            Get
                Return ResourceManager.GetString("LN0101090700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01010B0700FF() As String
            Get
                Return ResourceManager.GetString("LN01010B0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01010C0700FF() As String
            Get
                Return ResourceManager.GetString("LN01010C0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01010D0000FF() As String
            Get
                Return ResourceManager.GetString("LN01010D0000FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01010D0700FF() As String
            Get
                Return ResourceManager.GetString("LN01010D0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01010E0700FF() As String
            Get
                Return ResourceManager.GetString("LN01010E0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101100700FE() As String
            Get
                Return ResourceManager.GetString("LN0101100700FE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101100700FF() As String
            Get
                Return ResourceManager.GetString("LN0101100700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01011D0700FF() As String
            Get
                Return ResourceManager.GetString("LN01011D0700FF", resourceCulture)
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
        
        Friend Shared ReadOnly Property LN0101210700FF() As String
            Get
                Return ResourceManager.GetString("LN0101210700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101240700FF() As String
            Get
                Return ResourceManager.GetString("LN0101240700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101310700FF() As String
            Get
                Return ResourceManager.GetString("LN0101310700FF", resourceCulture)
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
        
        Friend Shared ReadOnly Property LN0101350700FF() As String
            Get
                Return ResourceManager.GetString("LN0101350700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101380700FF() As String
            Get
                Return ResourceManager.GetString("LN0101380700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101450700FF() As String
            Get
                Return ResourceManager.GetString("LN0101450700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101470700FF() As String
            Get
                Return ResourceManager.GetString("LN0101470700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101480700FF() As String
            Get
                Return ResourceManager.GetString("LN0101480700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101490700FF() As String
            Get
                Return ResourceManager.GetString("LN0101490700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01014C0700FF() As String
            Get
                Return ResourceManager.GetString("LN01014C0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01015B0700FF() As String
            Get
                Return ResourceManager.GetString("LN01015B0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101830700FE() As String
            Get
                Return ResourceManager.GetString("LN0101830700FE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101830700FF() As String
            Get
                Return ResourceManager.GetString("LN0101830700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101970700FF() As String
            Get
                Return ResourceManager.GetString("LN0101970700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101AB0700FF() As String
            Get
                Return ResourceManager.GetString("LN0101AB0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101BF0700FF() As String
            Get
                Return ResourceManager.GetString("LN0101BF0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0200FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0200FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0201FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0201FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0202FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0202FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0203FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0203FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0204FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0204FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0205FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0205FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0206FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0206FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx02nnFF() As String
            Get
                Return ResourceManager.GetString("LN0101xx02nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx060065() As String
            Get
                Return ResourceManager.GetString("LN0101xx060065", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0600FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0600FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx060165() As String
            Get
                Return ResourceManager.GetString("LN0101xx060165", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0601FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0601FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx060265() As String
            Get
                Return ResourceManager.GetString("LN0101xx060265", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0602FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0602FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx060365() As String
            Get
                Return ResourceManager.GetString("LN0101xx060365", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0603FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0603FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx060465() As String
            Get
                Return ResourceManager.GetString("LN0101xx060465", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0604FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0604FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx060565() As String
            Get
                Return ResourceManager.GetString("LN0101xx060565", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0605FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0605FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx060665() As String
            Get
                Return ResourceManager.GetString("LN0101xx060665", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0606FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0606FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx06nn65() As String
            Get
                Return ResourceManager.GetString("LN0101xx06nn65", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx06nnFF() As String
            Get
                Return ResourceManager.GetString("LN0101xx06nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0101xx0806FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0101xx08nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0200FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0200FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0201FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0201FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0202FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0202FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0203FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0203FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0204FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0204FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0205FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0205FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0206FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0206FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx02nnFF() As String
            Get
                Return ResourceManager.GetString("LN0102xx02nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx060065() As String
            Get
                Return ResourceManager.GetString("LN0102xx060065", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0600FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0600FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx060165() As String
            Get
                Return ResourceManager.GetString("LN0102xx060165", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0601FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0601FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx060265() As String
            Get
                Return ResourceManager.GetString("LN0102xx060265", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0602FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0602FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx060365() As String
            Get
                Return ResourceManager.GetString("LN0102xx060365", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0603FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0603FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx060465() As String
            Get
                Return ResourceManager.GetString("LN0102xx060465", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0604FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0604FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx060565() As String
            Get
                Return ResourceManager.GetString("LN0102xx060565", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0605FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0605FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx060665() As String
            Get
                Return ResourceManager.GetString("LN0102xx060665", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0606FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0606FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx06nn65() As String
            Get
                Return ResourceManager.GetString("LN0102xx06nn65", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx06nnFF() As String
            Get
                Return ResourceManager.GetString("LN0102xx06nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0102xx0806FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0102xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0102xx08nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0200FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0200FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0201FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0201FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0202FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0202FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0203FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0203FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0204FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0204FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0205FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0205FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0206FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0206FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx02nnFF() As String
            Get
                Return ResourceManager.GetString("LN0103xx02nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx060065() As String
            Get
                Return ResourceManager.GetString("LN0103xx060065", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0600FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0600FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx060165() As String
            Get
                Return ResourceManager.GetString("LN0103xx060165", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0601FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0601FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx060265() As String
            Get
                Return ResourceManager.GetString("LN0103xx060265", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0602FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0602FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx060365() As String
            Get
                Return ResourceManager.GetString("LN0103xx060365", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0603FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0603FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx060465() As String
            Get
                Return ResourceManager.GetString("LN0103xx060465", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0604FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0604FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx060565() As String
            Get
                Return ResourceManager.GetString("LN0103xx060565", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0605FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0605FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx060665() As String
            Get
                Return ResourceManager.GetString("LN0103xx060665", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0606FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0606FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx06nn65() As String
            Get
                Return ResourceManager.GetString("LN0103xx06nn65", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx06nnFF() As String
            Get
                Return ResourceManager.GetString("LN0103xx06nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0103xx0806FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0103xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0103xx08nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0200FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0200FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0201FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0201FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0202FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0202FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0203FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0203FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0204FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0204FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0205FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0205FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0206FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0206FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx02nnFF() As String
            Get
                Return ResourceManager.GetString("LN0104xx02nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx060065() As String
            Get
                Return ResourceManager.GetString("LN0104xx060065", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0600FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0600FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx060165() As String
            Get
                Return ResourceManager.GetString("LN0104xx060165", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0601FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0601FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx060265() As String
            Get
                Return ResourceManager.GetString("LN0104xx060265", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0602FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0602FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx060365() As String
            Get
                Return ResourceManager.GetString("LN0104xx060365", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0603FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0603FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx060465() As String
            Get
                Return ResourceManager.GetString("LN0104xx060465", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0604FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0604FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx060565() As String
            Get
                Return ResourceManager.GetString("LN0104xx060565", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0605FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0605FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx060665() As String
            Get
                Return ResourceManager.GetString("LN0104xx060665", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0606FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0606FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx06nn65() As String
            Get
                Return ResourceManager.GetString("LN0104xx06nn65", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx06nnFF() As String
            Get
                Return ResourceManager.GetString("LN0104xx06nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0104xx0806FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0104xx08nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0105xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0105xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0105xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0105xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0105xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0105xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0105xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0105xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0105xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0105xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0105xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0105xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0105xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0105xx0806FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0105xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0105xx08nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0106xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0106xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0106xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0106xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0106xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0106xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0106xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0106xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0106xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0106xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0106xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0106xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0106xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0106xx0806FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0106xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0106xx08nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0107xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0107xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0107xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0107xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0107xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0107xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0107xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0107xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0107xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0107xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0107xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0107xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0107xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0107xx0806FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0107xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0107xx08nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0108xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0108xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0108xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0108xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0108xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0108xx0805FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0108xx0806FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0806FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0108xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0108xx08nnFF", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
