Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class HeaderRessource
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ProFi.Printing.HeaderRessource", GetType(HeaderRessource).Assembly)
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
        '''  Looks up a localized string similar to Dimensionierung gemäss PositionSR..
        '''</summary>
        Friend Shared ReadOnly Property AccordingToCalculationBase() As String
            Get
                Return ResourceManager.GetString("AccordingToCalculationBase", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Nachweis Polygon.
        '''</summary>
        Friend Shared ReadOnly Property CalculationBasisAddonEurope() As String
            Get
                Return ResourceManager.GetString("CalculationBasisAddonEurope", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Polygon.
        '''</summary>
        Friend Shared ReadOnly Property CalculationBasisAddonGerman() As String
            Get
                Return ResourceManager.GetString("CalculationBasisAddonGerman", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Projekt.
        '''</summary>
        Friend Shared ReadOnly Property CalculationProgramm() As String
            Get
                Return ResourceManager.GetString("CalculationProgramm", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property DalnonoLanladex() As String
            Get
                Return ResourceManager.GetString("DalnonoLanladex", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Durchstanzbewehrung.
        '''</summary>
        Friend Shared ReadOnly Property PunchingShearReinforcement() As String
            Get
                Return ResourceManager.GetString("PunchingShearReinforcement", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Möglicher offen als geschlossen.
        '''</summary>
        Friend Shared ReadOnly Property PunchingShearReinforcementSIA() As String
            Get
                Return ResourceManager.GetString("PunchingShearReinforcementSIA", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property ReportDHeggerRoeser() As String
            Get
                Return ResourceManager.GetString("ReportDHeggerRoeser", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Querkraftbewehrung für Platten.
        '''</summary>
        Friend Shared ReadOnly Property ShearReinforcementForSlabs() As String
            Get
                Return ResourceManager.GetString("ShearReinforcementForSlabs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Es gelten die in der Installation zu verankernen Bedingungen zur Lasteinleitung incl. Statik..
        '''</summary>
        Friend Shared ReadOnly Property TheDesignIncludingTheStaticValuesDoesOnlyApply() As String
            Get
                Return ResourceManager.GetString("TheDesignIncludingTheStaticValuesDoesOnlyApply", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Version.
        '''</summary>
        Friend Shared ReadOnly Property Version() As String
            Get
                Return ResourceManager.GetString("Version", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
