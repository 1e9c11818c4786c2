Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class dMAP110DisplayList_Description
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NORLANIA.dMAP110.Client.Forms.dMAP110DisplayList_Description", GetType(dMAP110DisplayList_Description).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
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
        
        Friend Shared ReadOnly Property LN000000000000() As String
            Get
                Return ResourceManager.GetString("LN000000000000", resourceCulture)
            End Get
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
        
        Friend Shared ReadOnly Property LN0000600101FF() As String
            Get
                Return ResourceManager.GetString("LN0000600101FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN000060040000() As String
            Get
                Return ResourceManager.GetString("LN000060040000", resourceCulture)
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
        
        Friend Shared ReadOnly Property LN0000605A01FF() As String
            Get
                Return ResourceManager.GetString("LN0000605A01FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000605A0BFF() As String
            Get
                Return ResourceManager.GetString("LN0000605A0BFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000605A0CFF() As String
            Get
                Return ResourceManager.GetString("LN0000605A0CFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000605AFFFF() As String
            Get
                Return ResourceManager.GetString("LN0000605AFFFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000610207FF() As String
            Get
                Return ResourceManager.GetString("LN0000610207FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000616101FF() As String
            Get
                Return ResourceManager.GetString("LN0000616101FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000F00801FF() As String
            Get
                Return ResourceManager.GetString("LN0000F00801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000F00802FF() As String
            Get
                Return ResourceManager.GetString("LN0000F00802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000F00803FF() As String
            Get
                Return ResourceManager.GetString("LN0000F00803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000F00804FF() As String
            Get
                Return ResourceManager.GetString("LN0000F00804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000F00805FF() As String
            Get
                Return ResourceManager.GetString("LN0000F00805FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000F00806FF() As String
            Get
                Return ResourceManager.GetString("LN0000F00806FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000F00807FF() As String
            Get
                Return ResourceManager.GetString("LN0000F00807FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000F00808FF() As String
            Get
                Return ResourceManager.GetString("LN0000F00808FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000F00809FF() As String
            Get
                Return ResourceManager.GetString("LN0000F00809FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000F0080AFF() As String
            Get
                Return ResourceManager.GetString("LN0000F0080AFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000F0080BFF() As String
            Get
                Return ResourceManager.GetString("LN0000F0080BFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0000F0080CFF() As String
            Get
                Return ResourceManager.GetString("LN0000F0080CFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0001600500FF() As String
            Get
                Return ResourceManager.GetString("LN0001600500FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0002600500FF() As String
            Get
                Return ResourceManager.GetString("LN0002600500FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0003600500FF() As String
            Get
                Return ResourceManager.GetString("LN0003600500FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0003600501FF() As String
            Get
                Return ResourceManager.GetString("LN0003600501FF", resourceCulture)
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
        
        Friend Shared ReadOnly Property LN0100000201FF() As String
            Get
                Return ResourceManager.GetString("LN0100000201FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100000208FF() As String
            Get
                Return ResourceManager.GetString("LN0100000208FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN010051070AFF() As String
            Get
                Return ResourceManager.GetString("LN010051070AFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100510714FF() As String
            Get
                Return ResourceManager.GetString("LN0100510714FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100510715FF() As String
            Get
                Return ResourceManager.GetString("LN0100510715FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100510728FF() As String
            Get
                Return ResourceManager.GetString("LN0100510728FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100510733FF() As String
            Get
                Return ResourceManager.GetString("LN0100510733FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN010051073EFF() As String
            Get
                Return ResourceManager.GetString("LN010051073EFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100610207FF() As String
            Get
                Return ResourceManager.GetString("LN0100610207FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0100616100FF() As String
            Get
                Return ResourceManager.GetString("LN0100616100FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101010700FF() As String
            Get
                Return ResourceManager.GetString("LN0101010700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101020700FF() As String
            Get
                Return ResourceManager.GetString("LN0101020700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101030700FF() As String
            Get
                Return ResourceManager.GetString("LN0101030700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101040700FF() As String
            Get
                Return ResourceManager.GetString("LN0101040700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101090700FE() As String
            Get
                Return ResourceManager.GetString("LN0101090700FE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01010A0700FE() As String
            Get
                Return ResourceManager.GetString("LN01010A0700FE", resourceCulture)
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
        
        Friend Shared ReadOnly Property LN01010F0700FE() As String
            Get
                Return ResourceManager.GetString("LN01010F0700FE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01010F0700FF() As String
            Get
                Return ResourceManager.GetString("LN01010F0700FF", resourceCulture)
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
        
        Friend Shared ReadOnly Property LN0101150700FF() As String
            Get
                Return ResourceManager.GetString("LN0101150700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101160700FF() As String
            Get
                Return ResourceManager.GetString("LN0101160700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101170700FF() As String
            Get
                Return ResourceManager.GetString("LN0101170700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01011F0700FF() As String
            Get
                Return ResourceManager.GetString("LN01011F0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101210700FF() As String
            Get
                Return ResourceManager.GetString("LN0101210700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101230700FF() As String
            Get
                Return ResourceManager.GetString("LN0101230700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101240700FF() As String
            Get
                Return ResourceManager.GetString("LN0101240700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101290700FF() As String
            Get
                Return ResourceManager.GetString("LN0101290700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01012A0700FF() As String
            Get
                Return ResourceManager.GetString("LN01012A0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01012B0700FF() As String
            Get
                Return ResourceManager.GetString("LN01012B0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101330700FF() As String
            Get
                Return ResourceManager.GetString("LN0101330700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101350700FF() As String
            Get
                Return ResourceManager.GetString("LN0101350700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101370700FF() As String
            Get
                Return ResourceManager.GetString("LN0101370700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101380700FF() As String
            Get
                Return ResourceManager.GetString("LN0101380700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01013D0700FF() As String
            Get
                Return ResourceManager.GetString("LN01013D0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01013E0700FF() As String
            Get
                Return ResourceManager.GetString("LN01013E0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01013F0700FF() As String
            Get
                Return ResourceManager.GetString("LN01013F0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101470700FF() As String
            Get
                Return ResourceManager.GetString("LN0101470700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101490700FF() As String
            Get
                Return ResourceManager.GetString("LN0101490700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01014B0700FF() As String
            Get
                Return ResourceManager.GetString("LN01014B0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01014C0700FF() As String
            Get
                Return ResourceManager.GetString("LN01014C0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101520801FF() As String
            Get
                Return ResourceManager.GetString("LN0101520801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101520802FF() As String
            Get
                Return ResourceManager.GetString("LN0101520802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101520803FF() As String
            Get
                Return ResourceManager.GetString("LN0101520803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101520804FF() As String
            Get
                Return ResourceManager.GetString("LN0101520804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01015A0700FF() As String
            Get
                Return ResourceManager.GetString("LN01015A0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN01015B0700FF() As String
            Get
                Return ResourceManager.GetString("LN01015B0700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0101820700FE() As String
            Get
                Return ResourceManager.GetString("LN0101820700FE", resourceCulture)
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
        
        Friend Shared ReadOnly Property LN0104200700FF() As String
            Get
                Return ResourceManager.GetString("LN0104200700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104340700FF() As String
            Get
                Return ResourceManager.GetString("LN0104340700FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0104480700FF() As String
            Get
                Return ResourceManager.GetString("LN0104480700FF", resourceCulture)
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
        
        Friend Shared ReadOnly Property LN0108xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0108xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0109xx0800FF() As String
            Get
                Return ResourceManager.GetString("LN0109xx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0109xx0801FF() As String
            Get
                Return ResourceManager.GetString("LN0109xx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0109xx0802FF() As String
            Get
                Return ResourceManager.GetString("LN0109xx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0109xx0803FF() As String
            Get
                Return ResourceManager.GetString("LN0109xx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0109xx0804FF() As String
            Get
                Return ResourceManager.GetString("LN0109xx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN0109xx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN0109xx08nnFF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN010Axx0800FF() As String
            Get
                Return ResourceManager.GetString("LN010Axx0800FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN010Axx0801FF() As String
            Get
                Return ResourceManager.GetString("LN010Axx0801FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN010Axx0802FF() As String
            Get
                Return ResourceManager.GetString("LN010Axx0802FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN010Axx0803FF() As String
            Get
                Return ResourceManager.GetString("LN010Axx0803FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN010Axx0804FF() As String
            Get
                Return ResourceManager.GetString("LN010Axx0804FF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LN010Axx08nnFF() As String
            Get
                Return ResourceManager.GetString("LN010Axx08nnFF", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
