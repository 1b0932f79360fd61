Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class BondVerification
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ProFi.Printing.BondVerification", GetType(BondVerification).Assembly)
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
        '''  Looks up a localized string similar to Einwirkung.
        '''</summary>
        Friend Shared ReadOnly Property ActionEffect() As String
            Get
                Return ResourceManager.GetString("ActionEffect", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Winkel.
        '''</summary>
        Friend Shared ReadOnly Property Angel() As String
            Get
                Return ResourceManager.GetString("Angel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Nachweis nach EN 1992:2014 Table NA.13, Figure 8.2 N=0.4...0.6.
        '''</summary>
        Friend Shared ReadOnly Property BondProofAt_EU_Fatique() As String
            Get
                Return ResourceManager.GetString("BondProofAt_EU_Fatique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Nachweis nach EN 1992:2014 Table NA.13, Figure 8.2 N=0.4...1.0.
        '''</summary>
        Friend Shared ReadOnly Property BondProofAt_EU_Static() As String
            Get
                Return ResourceManager.GetString("BondProofAt_EU_Static", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Auf Grund der Schiefstellung der Scherzugglieder werden die aufnehmbaren Verbundkräfte der Scherzugglieder abhängig von der Fuge bestimmt..
        '''</summary>
        Friend Shared ReadOnly Property BondProofAtZ151147AndZ15193Static() As String
            Get
                Return ResourceManager.GetString("BondProofAtZ151147AndZ15193Static", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Nachweis am Rand, siehe Abbildung 23.
        '''</summary>
        Friend Shared ReadOnly Property BondProofAtZ15193Fatique() As String
            Get
                Return ResourceManager.GetString("BondProofAtZ15193Fatique", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Verbundnachweis.
        '''</summary>
        Friend Shared ReadOnly Property BondVerification1() As String
            Get
                Return ResourceManager.GetString("BondVerification", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Verbund Nachweis: Nachweis nach EN1992:2014.
        '''</summary>
        Friend Shared ReadOnly Property BondVerification_EU() As String
            Get
                Return ResourceManager.GetString("BondVerification_EU", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Rechnerischer Umfang.
        '''</summary>
        Friend Shared ReadOnly Property CaluclatedPerimeter() As String
            Get
                Return ResourceManager.GetString("CaluclatedPerimeter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Fortsetzung.
        '''</summary>
        Friend Shared ReadOnly Property Continued() As String
            Get
                Return ResourceManager.GetString("Continued", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Aufnehmbare Last.
        '''</summary>
        Friend Shared ReadOnly Property DeductibleLoad() As String
            Get
                Return ResourceManager.GetString("DeductibleLoad", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Durchmesser.
        '''</summary>
        Friend Shared ReadOnly Property Diameter() As String
            Get
                Return ResourceManager.GetString("Diameter", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Abstand.
        '''</summary>
        Friend Shared ReadOnly Property Distance() As String
            Get
                Return ResourceManager.GetString("Distance", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to abwärts.
        '''</summary>
        Friend Shared ReadOnly Property down() As String
            Get
                Return ResourceManager.GetString("down", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to HDB ohne Anschluss Gitterträger.
        '''</summary>
        Friend Shared ReadOnly Property HDBOptionalLatticeGirders() As String
            Get
                Return ResourceManager.GetString("HDBOptionalLatticeGirders", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to HDB mit vorbereitetem Anschluss Gitterträger.
        '''</summary>
        Friend Shared ReadOnly Property HDBWithoutLatticeGirders() As String
            Get
                Return ResourceManager.GetString("HDBWithoutLatticeGirders", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Höhe.
        '''</summary>
        Friend Shared ReadOnly Property Height() As String
            Get
                Return ResourceManager.GetString("Height", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to eingerückt.
        '''</summary>
        Friend Shared ReadOnly Property Indented() As String
            Get
                Return ResourceManager.GetString("Indented", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Innerer Hebelarm der Schubbemessung z.
        '''</summary>
        Friend Shared ReadOnly Property InternalLeverArmZ() As String
            Get
                Return ResourceManager.GetString("InternalLeverArmZ", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Die Anschlusskräfte dürfen im Bereich Platte und Wand eingetragen werden.
        '''</summary>
        Friend Shared ReadOnly Property JointForcesMay() As String
            Get
                Return ResourceManager.GetString("JointForcesMay", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Anschluss Gitterträger.
        '''</summary>
        Friend Shared ReadOnly Property LatticeGirder() As String
            Get
                Return ResourceManager.GetString("LatticeGirder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Gitterträger nicht zulässig.
        '''</summary>
        Friend Shared ReadOnly Property LatticeGirdersOnly() As String
            Get
                Return ResourceManager.GetString("LatticeGirdersOnly", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Lastfaktor Erhöung.
        '''</summary>
        Friend Shared ReadOnly Property LoadFactorIncrease() As String
            Get
                Return ResourceManager.GetString("LoadFactorIncrease", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Anschlusskräfte nach Kerndruck.
        '''</summary>
        Friend Shared ReadOnly Property LoadFrom() As String
            Get
                Return ResourceManager.GetString("LoadFrom", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Max. GTS.
        '''</summary>
        Friend Shared ReadOnly Property MaxGTS() As String
            Get
                Return ResourceManager.GetString("MaxGTS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Maximale Widerstand der Grenzfläche im Bereich des Durchstanzumfangs Ltotal sowie der Nachweisumfang z..
        '''</summary>
        Friend Shared ReadOnly Property MaximumResistanceOfConcreteInterfaceWithinPunchingShearAreaLuLsAccordingToETA130521AndOutsidePunchingShearAreaLuLsAccordingToEC2() As String
            Get
                Return ResourceManager.GetString("MaximumResistanceOfConcreteInterfaceWithinPunchingShearAreaLuLsAccordingToETA130521AndO" &
                        "utsidePunchingShearAreaLuLsAccordingToEC2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Max. aufnehmbare Widerstand der Grenzfläche im Bereich des Durchstanzumfangs Ltotal gemäss ETA13/0521 sowie der Nachweisumfang z. gemäss Z15.1-93.
        '''</summary>
        Friend Shared ReadOnly Property MaximumResistanceOfConcreteInterfaceWithinPunchingShearAreaLuLsAccordingToETA130521AndOutsidePunchingShearAreaLuLsAccordingToZ15193() As String
            Get
                Return ResourceManager.GetString("MaximumResistanceOfConcreteInterfaceWithinPunchingShearAreaLuLsAccordingToETA130521AndO" &
                        "utsidePunchingShearAreaLuLsAccordingToZ15193", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Widerstand.
        '''</summary>
        Friend Shared ReadOnly Property Resistance() As String
            Get
                Return ResourceManager.GetString("Resistance", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to rau.
        '''</summary>
        Friend Shared ReadOnly Property rough() As String
            Get
                Return ResourceManager.GetString("rough", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Scherzugglied.
        '''</summary>
        Friend Shared ReadOnly Property ShearTruss() As String
            Get
                Return ResourceManager.GetString("ShearTruss", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to glatt.
        '''</summary>
        Friend Shared ReadOnly Property Smooth() As String
            Get
                Return ResourceManager.GetString("Smooth", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Mit den getroffenen Annahmen (siehe Schubmodell), kann die schubfeste Verbindung zwischen Platte und Scheibe nicht sichergestellt werden..
        '''</summary>
        Friend Shared ReadOnly Property TheBondCanNotBeGuaranteed() As String
            Get
                Return ResourceManager.GetString("TheBondCanNotBeGuaranteed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Der Beton-Tragbeitrag von Ltotal muss grösser sein als der aufgebrachte Schub Ved..
        '''</summary>
        Friend Shared ReadOnly Property TheConcreteContributionIsGreaterThanTheAppliedShear() As String
            Get
                Return ResourceManager.GetString("TheConcreteContributionIsGreaterThanTheAppliedShear", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Einbauteile.
        '''</summary>
        Friend Shared ReadOnly Property TrussAssembly() As String
            Get
                Return ResourceManager.GetString("TrussAssembly", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to aufwärts.
        '''</summary>
        Friend Shared ReadOnly Property up() As String
            Get
                Return ResourceManager.GetString("up", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Auslastung.
        '''</summary>
        Friend Shared ReadOnly Property Utilisation() As String
            Get
                Return ResourceManager.GetString("Utilisation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Auslastung max. Widerstand der Grenzfläche (Beton) infolge Ermüdung resp. Einhängeverbindungen, quer zum Hohlraum.
        '''</summary>
        Friend Shared ReadOnly Property UtilizationOfMaximumResistanceOfConcreteInterfaceDueToFatiqueLoadingAccordingToGoodman() As String
            Get
                Return ResourceManager.GetString("UtilizationOfMaximumResistanceOfConcreteInterfaceDueToFatiqueLoadingAccordingToGoodman", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Auslastung max. Widerstand der Grenzfläche (Beton) im Bereich des Durchstanzumfangs auf den Träger gemäss ETA13/0521 (Ltotal) resp. auf Nachweisumfang in z. gemäss Z15.1-93.
        '''</summary>
        Friend Shared ReadOnly Property UtilizationOfMaximumResistanceOfConcreteInterfaceWithinPunchingShearAreaLuLsAccordingToGoodmanETA130521AndOutsidePunchingShearAreaLuLsVEdVRdiMaxAccordingToZ15193() As String
            Get
                Return ResourceManager.GetString("UtilizationOfMaximumResistanceOfConcreteInterfaceWithinPunchingShearAreaLuLsAccordingToG" &
                        "oodmanETA130521AndOutsidePunchingShearAreaLuLsVEdVRdiMaxAccordingToZ15193", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to sehr glatt.
        '''</summary>
        Friend Shared ReadOnly Property VerySmooth() As String
            Get
                Return ResourceManager.GetString("VerySmooth", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to bj DIN 1045-1:2008-08.
        '''</summary>
        Friend Shared ReadOnly Property bj() As String
            Get
                Return ResourceManager.GetString("bj", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
