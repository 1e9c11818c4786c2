Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class dMAP110CurrentValueGroups
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NORLANIA.dMAP110.Client.Forms.dMAP110CurrentValueGroups", GetType(dMAP110CurrentValueGroups).Assembly)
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
        
        Friend Shared ReadOnly Property Clock() As String
            Get
                Return ResourceManager.GetString("Clock", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Communication() As String
            Get
                Return ResourceManager.GetString("Communication", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Constants() As String
            Get
                Return ResourceManager.GetString("Constants", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CurrentHours() As String
            Get
                Return ResourceManager.GetString("CurrentHours", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DedicatedEvents() As String
            Get
                Return ResourceManager.GetString("DedicatedEvents", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Demand() As String
            Get
                Return ResourceManager.GetString("Demand", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Diagnostics() As String
            Get
                Return ResourceManager.GetString("Diagnostics", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Energy() As String
            Get
                Return ResourceManager.GetString("Energy", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Extrema() As String
            Get
                Return ResourceManager.GetString("Extrema", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FraudDetection() As String
            Get
                Return ResourceManager.GetString("FraudDetection", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Harmonics() As String
            Get
                Return ResourceManager.GetString("Harmonics", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IdentificationNumbers() As String
            Get
                Return ResourceManager.GetString("IdentificationNumbers", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InstallationControl() As String
            Get
                Return ResourceManager.GetString("InstallationControl", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Losses() As String
            Get
                Return ResourceManager.GetString("Losses", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MultiUtility() As String
            Get
                Return ResourceManager.GetString("MultiUtility", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PowerQuality() As String
            Get
                Return ResourceManager.GetString("PowerQuality", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Prepayment() As String
            Get
                Return ResourceManager.GetString("Prepayment", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Values() As String
            Get
                Return ResourceManager.GetString("Values", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VoltageDips() As String
            Get
                Return ResourceManager.GetString("VoltageDips", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
