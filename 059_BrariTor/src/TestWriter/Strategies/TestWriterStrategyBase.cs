/*
 * Turns the currently loaded project model and its computed results into C# unit-test source text.
 * GetTest fetches the model, switches the thread culture to invariant so interpolated numbers use
 * '.' decimals, and lets the subclass's CreateText call the helpers in order. The helpers are
 * Header, Slab, LatticeGirder, Element and Output. Output walks the result objects by reflection
 * and hands each property to PropertyInfoOutput. That method writes an assertion for known value
 * types and returns false for others, so callers can descend into nested result types. The helpers
 * share the sb and position fields, which are valid only during one GetTest call.
 */
using SellaVia.Measurement;
using SellaVia.TestWriter.Contracts;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using System.Text;
using BrariTor.Calculation;
using BrariTor.Commands;
using BrariTor.Project;
using BrariTor.Services;

namespace BrariTor.TestWriter.Strategies
{
    internal abstract class TestWriterStrategyBase: ITestWriterStrategy
    {
        #region Fields

        /// <summary>
        /// Recreated at the start of each GetTest. All helpers append to it, so they only work
        /// while CreateText is running.
        /// </summary>
        protected StringBuilder sb;
        /// <summary>
        /// Assigned in GetTest and read by Slab, LatticeGirder and CreateText. It is non-null
        /// whenever CreateText runs.
        /// </summary>
        protected IPosition position;
        #endregion

        #region Constructors

        /// <summary>
        /// Resolves the view controller and calculation service once, from the container that the
        /// owning service receives after loading.
        /// </summary>
        public TestWriterStrategyBase(IServiceProvider container)
        {
            ServiceContainer = container;
            ViewController = ServiceContainer.GetService<IViewController>();
            CalculationService = ServiceContainer.GetService<ICalculationService>();
        }

        #endregion

        #region Private Properties

        /// <summary>Der IoC Container</summary>
        protected IServiceProvider ServiceContainer { get; private set; }
        protected ICalculationService CalculationService { get; private set; }

        /// <summary>Zugriff auf Schalter für View frei-/sperren</summary>
        protected IViewController ViewController { get; private set; }

        #endregion

        /// <summary>
        /// An empty culture name gives the invariant culture. Under it a double such as 12.5 prints
        /// as "12.5", which is a valid C# literal, instead of "12,5".
        /// </summary>
        protected CultureInfo ci = new CultureInfo("");

        /// <summary>
        /// The prefix for each generated test name, before Header sanitizes it.
        /// </summary>
        protected string headerText = "BrariTor_Test";

        /// <summary>
        /// Subclasses append the test body here using the helpers. It is called only with a
        /// non-null position and the invariant culture active.
        /// </summary>
        protected abstract void CreateText();

        #region Public Methods
        /// <summary>
        /// Reads the model from the global ServiceManager rather than the constructor's container,
        /// so it always uses the position that is loaded at call time.
        /// </summary>
        public string GetTest()
        {
            position = ServiceManager.Services.GetService<PositionProvider>().Model;

            // Without a loaded position, an error text is returned in place of test code instead
            // of an exception being thrown.
            if (position != null)
            {

                #region Initialisierung

                sb = new StringBuilder();

                //Landeskultur des aktuellen Threads vorher sichern und neue Landeskultur setzen.  
                CultureInfo ciOld = System.Threading.Thread.CurrentThread.CurrentCulture;

                // Every interpolated number in the helpers is formatted with the thread's current
                // culture, so CreateText must run after this switch and before the restore.
                System.Threading.Thread.CurrentThread.CurrentCulture = ci;

                CreateText();

                //frühere Einstellung wiederherstellen
                System.Threading.Thread.CurrentThread.CurrentCulture = ciOld;
                #endregion

                return sb.ToString();
            }
            else
            {
                return "Error: Position = null";
            }
        }
        #endregion

        #region Helper Methods
        /// <summary>
        /// Writes the attribute, signature and opening of one test method. The body it starts
        /// fetches its own position and asserts that it is not null.
        /// </summary>
        protected void Header(string testName)
        {
            // Two-character operators are replaced before single ones, so ">=" becomes "GE" rather
            // than "GT=". For example, "A>=B" becomes "AGEB".
            testName = testName.Replace(">=", "GE").Replace("<=", "LE").Replace(">", "GT").Replace("<", "LT");
            // Equals, plus, minus, star, slash, space, dot and comma each become an underscore.
            // For example, "Pos 1.2-a" becomes "Pos_1_2_a".
            testName = System.Text.RegularExpressions.Regex.Replace(testName, @"(\=|\+|\-|\*|\/| |\.|\,)", "_");
            sb.AppendLine("        [TestMethod]");
            sb.AppendLine($"        public void {testName}()");
            sb.AppendLine("        {");
            sb.AppendLine("            var position = ServiceManager.Services.GetService<PositionProvider>().Model;");
            sb.AppendLine("            Assert.IsNotNull(position);");
            sb.AppendLine();
        }

        /// <summary>
        /// Emits assignments that recreate the slab inputs. Lengths are written in millimetres, and
        /// Concrete is written as a quoted string literal.
        /// </summary>
        protected void Slab()
        {
            sb.AppendLine();
            sb.AppendLine("            //--- Deckenparameter");
            sb.AppendLine($"            position.Slab.Concrete = \"{position.Slab.Concrete}\";");
            sb.AppendLine($"            position.Slab.ConcreteCover[Linear.mm] = {position.Slab.ConcreteCover[Linear.mm]};");
            // Emits the enum member name lowercased, so the generated line names a lowercase
            // member of ESurfaceRoughness.
            sb.AppendLine($"            position.Slab.JointRoughness = ESurfaceRoughness.{position.Slab.JointRoughness.ToString().ToLower()};");
            sb.AppendLine($"            position.Slab.Height[Linear.mm] = {position.Slab.Height[Linear.mm]};");
            sb.AppendLine($"            position.Slab.StaticHeight[Linear.mm] = {position.Slab.StaticHeight[Linear.mm]};");
            sb.AppendLine($"            position.Slab.Type = ESlabType.{position.Slab.Type};");
            sb.AppendLine();
        }

        /// <summary>
        /// Emits the lattice girder inputs, then intermediate VRd assertions, and declares the
        /// calculation variable that all later generated lines rely on.
        /// </summary>
        protected void LatticeGirder()
        {
            sb.AppendLine("            //--- Allgemeine Angaben zu den Gitterträgern");
            sb.AppendLine($"            position.LatticeGirder.AssemblingGirderInput = ELatticeGriderServiceabilityInputOption.{position.LatticeGirder.AssemblingGirderInput.ToString()};");
            // Only the inputs that belong to the chosen input option are emitted. Any other option
            // value emits no width, count or distance line.
            switch (position.LatticeGirder.AssemblingGirderInput)
            {
                case ELatticeGriderServiceabilityInputOption.SlabWidthAndGirderCount:
                    sb.AppendLine($"            position.LatticeGirder.SlabWidth[Linear.mm] = {position.LatticeGirder.SlabWidth[Linear.mm]};");
                    sb.AppendLine($"            position.LatticeGirder.AssemblingGirderCount = {position.LatticeGirder.AssemblingGirderCount};");
                    break;
                case ELatticeGriderServiceabilityInputOption.GirderDistance:
                    // An infinite distance has no numeric literal form, so the text
                    // double.PositiveInfinity is written in its place.
                    if (double.IsInfinity(position.LatticeGirder.AssemblingGirderDistance[Linear.mm]))
                    {
                        sb.AppendLine($"            position.LatticeGirder.AssemblingGirderDistance[Linear.mm] = {"double.PositiveInfinity"};");
                    }
                    else
                    {
                        sb.AppendLine($"            position.LatticeGirder.AssemblingGirderDistance[Linear.mm] = {position.LatticeGirder.AssemblingGirderDistance[Linear.mm]};");
                    }
                    break;
            }
            sb.AppendLine();
            sb.AppendLine("            //Montagegitterträger");
            sb.AppendLine($"            position.LatticeGirder.AssemblingLatticeGirderProperties.Type = ELatticeGirderType.{position.LatticeGirder.AssemblingLatticeGirderProperties.Type};");
            sb.AppendLine($"            position.LatticeGirder.AssemblingLatticeGirderProperties.Height[Linear.mm] = {position.LatticeGirder.AssemblingLatticeGirderProperties.Height[Linear.mm]};");
            sb.AppendLine($"            position.LatticeGirder.AssemblingLatticeGirderProperties.BottomChord[Linear.mm] = {position.LatticeGirder.AssemblingLatticeGirderProperties.BottomChord[Linear.mm]};");
            sb.AppendLine($"            position.LatticeGirder.AssemblingLatticeGirderProperties.Diagonal[Linear.mm] = {position.LatticeGirder.AssemblingLatticeGirderProperties.Diagonal[Linear.mm]};");
            sb.AppendLine($"            position.LatticeGirder.AssemblingLatticeGirderProperties.TopChord[Linear.mm] = {position.LatticeGirder.AssemblingLatticeGirderProperties.TopChord[Linear.mm]};");
            sb.AppendLine();
            sb.AppendLine("            //Zulagegitterträger");
            sb.AppendLine($"            position.LatticeGirder.AdditionalLatticeGirderProperties.Type = ELatticeGirderType.{position.LatticeGirder.AdditionalLatticeGirderProperties.Type};");
            sb.AppendLine($"            position.LatticeGirder.AdditionalLatticeGirderProperties.Height[Linear.mm] = {position.LatticeGirder.AdditionalLatticeGirderProperties.Height[Linear.mm]};");
            sb.AppendLine($"            position.LatticeGirder.AdditionalLatticeGirderProperties.BottomChord[Linear.mm] = {position.LatticeGirder.AdditionalLatticeGirderProperties.BottomChord[Linear.mm]};");
            sb.AppendLine($"            position.LatticeGirder.AdditionalLatticeGirderProperties.Diagonal[Linear.mm] = {position.LatticeGirder.AdditionalLatticeGirderProperties.Diagonal[Linear.mm]};");
            sb.AppendLine($"            position.LatticeGirder.AdditionalLatticeGirderProperties.TopChord[Linear.mm] = {position.LatticeGirder.AdditionalLatticeGirderProperties.TopChord[Linear.mm]};");
            sb.AppendLine();
            sb.AppendLine("            //Zwischenausgabe VRd für Montagegitterträger");
            // This declaration is the only place the generated test gets its calculation variable.
            // CreateText's calculation.Start and every Output assertion depend on it.
            sb.AppendLine("            var calculation = ServiceManager.Services.GetService<ICalculationService>();");
            var service = ServiceManager.Services.GetService<ICalculationService>();
            // The expected numbers are taken from the live service now, in kN/m. The generated
            // test compares them with a tolerance of 0.0001 before its own Start call.
            sb.AppendLine($"            Assert.AreEqual({service.VRdBase_Along[Lineload.kN_m]}, calculation.VRdBase_Along[Lineload.kN_m], 0.0001);");
            sb.AppendLine($"            Assert.AreEqual({service.VRdBase_Across[Lineload.kN_m]}, calculation.VRdBase_Across[Lineload.kN_m], 0.0001);");
            sb.AppendLine();
        }

        /// <summary>
        /// Emits the given load area's inputs into a single fresh element. The generated test
        /// clears LoadAreas first, so its calculation always has exactly one element.
        /// </summary>
        protected void Element(ILoadArea element)
        {
            sb.AppendLine("            //--- Element");
            sb.AppendLine("            position.LoadAreas.Clear();");
            sb.AppendLine("            ILoadArea element = position.LoadAreas.AddNew();");
            sb.AppendLine($"            element.BendingReinforcementLeft[Surface.cm2] = {element.BendingReinforcementLeft[Surface.cm2]};");
            sb.AppendLine($"            element.BendingReinforcementRight[Surface.cm2] = {element.BendingReinforcementRight[Surface.cm2]};");
            // Boolean values print as "True" or "False", so they are lowercased to form C#
            // literals.
            sb.AppendLine($"            element.DetailOutput = {element.DetailOutput.ToString().ToLower()};");
            sb.AppendLine($"            element.VEdLE05VRdmax = {element.VEdLE05VRdmax.ToString().ToLower()};");
            sb.AppendLine($"            element.Length[Linear.mm] = {element.Length[Linear.mm]};");
            sb.AppendLine($"            element.Pointload = {element.Pointload.ToString().ToLower()};");
            // Point loads are written only when the flag is set. Each one is numbered from 1 in
            // its comment line and added with AddNew in the same order as in the model.
            if (element.Pointload)
            {
                int pos = 0;
                sb.AppendLine("            IPointLoad pointload;");
                foreach (IPointLoad pointLoad in element.PointLoads)
                {
                    pos++;
                    sb.AppendLine();
                    sb.AppendLine($"            //{pos}. Punktlast");
                    sb.AppendLine("            pointload = element.PointLoads.AddNew();");
                    sb.AppendLine($"            pointload.Distance[Linear.mm] = {pointLoad.Distance[Linear.mm]};");
                    sb.AppendLine($"            pointload.Value[Lineload.kN_m] = {pointLoad.Value[Lineload.kN_m]};");
                }
                sb.AppendLine();
            }
            sb.AppendLine($"            element.Position = \"{element.Position}\";");
            sb.AppendLine($"            element.ShearForceLeft[Lineload.kN_m] = {element.ShearForceLeft[Lineload.kN_m]};");
            sb.AppendLine($"            element.ShearForceRight[Lineload.kN_m] = {element.ShearForceRight[Lineload.kN_m]};");
            sb.AppendLine($"            element.ShearLoadAcrossToLatticeGirderLengthways = {element.ShearLoadAcrossToLatticeGirderLengthways.ToString().ToLower()};");
            sb.AppendLine();
        }

        /// <summary>
        /// Asserts success and one row per side, then the detailed results for the left and right
        /// sides. The counts are fixed at 1 because Element leaves a single area in the generated
        /// test.
        /// </summary>
        protected void Output(int index)
        {
            var calculationService = ServiceManager.Services.GetService<ICalculationService>();
            sb.AppendLine();
            sb.AppendLine($"            Assert.AreEqual({calculationService.Results.IsSuccessful.ToString().ToLower()}, calculation.Results.IsSuccessful);");
            sb.AppendLine("            Assert.AreEqual(1, calculation.Results.Left.Rows.Count);");
            sb.AppendLine("            Assert.AreEqual(1, calculation.Results.Right.Rows.Count);");
            sb.AppendLine();
            sb.AppendLine("            #region Links");
            sb.AppendLine();
            OutputResults(index, calculationService.Results.Left, "Left");
            sb.AppendLine();
            sb.AppendLine("            #endregion");
            sb.AppendLine();
            sb.AppendLine("            #region Rechts");
            sb.AppendLine();
            OutputResults(index, calculationService.Results.Right, "Right");
            sb.AppendLine();
            sb.AppendLine("            #endregion");
            sb.AppendLine();
        }

        /// <summary>
        /// Emits assertions for one side, reading live values from the given row index. The
        /// generated text always addresses Rows[0]. Properties are visited in the order reflection
        /// returns them.
        /// </summary>
        private void OutputResults(int index, ISideResults sideresults, string side)
        {
            foreach (System.Reflection.PropertyInfo pi in sideresults.Rows[index].Static.GetType().GetProperties())
            {
                PropertyInfoOutput(pi, sideresults.Rows[index].Static, $"calculation.Results.{side}.Rows[0].Static");
            }

            sb.AppendLine();
            sb.AppendLine("            //- Verbund - DetailResults");
            foreach (System.Reflection.PropertyInfo pi in sideresults.Rows[index].Static.DetailResults.BondProofDetailResults.GetType().GetProperties())
            {
                // A false result means the property type has no direct assertion, so the code then
                // checks whether it is a nested lattice girder result to descend into.
                if (!PropertyInfoOutput(pi, sideresults.Rows[index].Static.DetailResults.BondProofDetailResults, $"calculation.Results.{side}.Rows[0].Static.DetailResults.BondProofDetailResults"))
                {
                    // The declared property type must be exactly the interface. Properties
                    // declared as a concrete type are skipped.
                    if (pi.PropertyType == typeof(ILatticeGirderResults))
                    {
                        ILatticeGirderResults latticeGirderResults = pi.GetValue(sideresults.Rows[index].Static.DetailResults.BondProofDetailResults) as ILatticeGirderResults;
                        PropertyInfo[] pis = latticeGirderResults.GetType().GetProperties();
                        sb.AppendLine();
                        sb.AppendLine($"            //{pi.Name}");
                        foreach (System.Reflection.PropertyInfo pi2 in pis)
                        {
                            if (!PropertyInfoOutput(pi2, latticeGirderResults, $"calculation.Results.{side}.Rows[0].Static.DetailResults.BondProofDetailResults.{pi.Name}"))
                            {
                                // Bond proof results go one level deeper than shear results:
                                // lattice girder values of this type are expanded into their own
                                // properties.
                                if (pi2.PropertyType == typeof(IVRdiStarValuesResults))
                                {
                                    IVRdiStarValuesResults vRdiStarValuesResults = pi2.GetValue(latticeGirderResults) as IVRdiStarValuesResults;
                                    PropertyInfo[] pis3 = vRdiStarValuesResults.GetType().GetProperties();
                                    sb.AppendLine();
                                    sb.AppendLine($"            //{pi2.Name}");
                                    foreach (System.Reflection.PropertyInfo pi3 in pis3)
                                    {
                                        PropertyInfoOutput(pi3, vRdiStarValuesResults, $"calculation.Results.{side}.Rows[0].Static.DetailResults.BondProofDetailResults.{pi.Name}.{pi2.Name}");
                                    }
                                }
                            }
                        }

                    }
                }
            }

            sb.AppendLine();
            sb.AppendLine("            //- Querkraft - DetailResults");
            foreach (System.Reflection.PropertyInfo pi in sideresults.Rows[index].Static.DetailResults.ShearDesignDetailResults.GetType().GetProperties())
            {
                if (!PropertyInfoOutput(pi, sideresults.Rows[index].Static.DetailResults.ShearDesignDetailResults, $"calculation.Results.{side}.Rows[0].Static.DetailResults.ShearDesignDetailResults"))
                {
                    // Shear design results are expanded only one level into lattice girder
                    // results. Unsupported types below that level produce no line.
                    if (pi.PropertyType == typeof(ILatticeGirderResults))
                    {
                        ILatticeGirderResults latticeGirderResults = pi.GetValue(sideresults.Rows[index].Static.DetailResults.ShearDesignDetailResults) as ILatticeGirderResults;
                        PropertyInfo[] pis = latticeGirderResults.GetType().GetProperties();
                        sb.AppendLine();
                        sb.AppendLine($"            //{pi.Name}");
                        foreach (System.Reflection.PropertyInfo pi2 in pis)
                        {
                            PropertyInfoOutput(pi2, latticeGirderResults, $"calculation.Results.{side}.Rows[0].Static.DetailResults.ShearDesignDetailResults.{pi.Name}");
                        }

                    }
                }
            }

            sb.AppendLine();
            sb.AppendLine("            //- Fußnoten");
            // Emits one equality assertion per footnote, at the same index. The expected value is
            // written as the enum member name.
            for (int i = 0; i < sideresults.Rows[index].Static.Footnotes.Count; i++)
            {
                sb.AppendLine($"            Assert.AreEqual(ENoticesID.{sideresults.Rows[index].Static.Footnotes[i].ToString()}, calculation.Results.{side}.Rows[0].Static.Footnotes[{i}]);");
            }

            sb.AppendLine();
            sb.AppendLine("            //- Meldungem");
            for (int i = 0; i < sideresults.Rows[index].Static.Notices.Count; i++)
            {
                // Notices follow the same pattern as footnotes: one assertion per index.
                sb.AppendLine($"            Assert.AreEqual(ENoticesID.{sideresults.Rows[index].Static.Notices[i].ToString()}, calculation.Results.{side}.Rows[0].Static.Notices[{i}]);");
            }
        }

        /// <summary>
        /// Writes one assertion comparing the live value of pi on resultObj with the generated
        /// expression resultText plus the property name. It returns true when the type is handled,
        /// including List&lt;T&gt; with at least one element, and false otherwise.
        /// </summary>
        private bool PropertyInfoOutput(System.Reflection.PropertyInfo pi, object resultObj, string resultText)
        {
            if (pi.PropertyType == typeof(bool))
            {
                sb.AppendLine($"            Assert.AreEqual({pi.GetValue(resultObj).ToString().ToLower()}, {resultText}.{pi.Name});");
                return true;
            }
            if (pi.PropertyType == typeof(double))
            {
                double value = (Double)pi.GetValue(resultObj);
                // NaN never equals itself and infinity cannot be printed as a literal, so both
                // cases emit a predicate check instead of a value comparison.
                if (double.IsNaN(value))
                {
                    sb.AppendLine($"            Assert.AreEqual(true, double.IsNaN({resultText}.{pi.Name}));");
                    return true;
                }
                if (double.IsInfinity(value))
                {
                    sb.AppendLine($"            Assert.AreEqual(true, double.IsInfinity({resultText}.{pi.Name}));");
                    return true;
                }
                // A finite value is written as an invariant literal and compared with a tolerance
                // of 0.0001.
                sb.AppendLine($"            Assert.AreEqual({value}, {resultText}.{pi.Name}, 0.0001);");
                return true;
            }
            if (pi.PropertyType == typeof(string))
            {
                // A non-null string is written between double quotes, and null is written as the
                // literal null.
                var value = pi.GetValue(resultObj) != null ? $"\"{pi.GetValue(resultObj) as string}\"" : "null";
                sb.AppendLine($"            Assert.AreEqual({value}, {resultText}.{pi.Name});");
                return true;
            }
            // Unit types follow one scheme: the value is read in a fixed unit (kN/m here), and the
            // generated assertion reads the same unit, so both sides compare the same number.
            if (pi.PropertyType == typeof(Lineload))
            {
                Lineload value = pi.GetValue(resultObj) as Lineload;
                if (double.IsNaN(value[Lineload.kN_m]))
                {
                    sb.AppendLine($"            Assert.AreEqual(true, double.IsNaN({resultText}.{pi.Name}[Lineload.kN_m]));");
                    return true;
                }
                if (double.IsInfinity(value[Lineload.kN_m]))
                {
                    sb.AppendLine($"            Assert.AreEqual(true, double.IsInfinity({resultText}.{pi.Name}[Lineload.kN_m]));");
                    return true;
                }
                sb.AppendLine($"            Assert.AreEqual({value[Lineload.kN_m]}, {resultText}.{pi.Name}[Lineload.kN_m], 0.0001);");
                return true;
            }
            if (pi.PropertyType == typeof(Linear))
            {
                Linear value = pi.GetValue(resultObj) as Linear;
                if (double.IsNaN(value[Linear.mm]))
                {
                    sb.AppendLine($"            Assert.AreEqual(true, double.IsNaN({resultText}.{pi.Name}[Linear.mm]));");
                    return true;
                }
                if (double.IsInfinity(value[Linear.mm]))
                {
                    sb.AppendLine($"            Assert.AreEqual(true, double.IsInfinity({resultText}.{pi.Name}[Linear.mm]));");
                    return true;
                }
                sb.AppendLine($"            Assert.AreEqual({value[Linear.mm]}, {resultText}.{pi.Name}[Linear.mm], 0.0001);");
                return true;
            }
            // Distributed loads are compared in N/mm2.
            if (pi.PropertyType == typeof(Distributedload))
            {
                Distributedload value = pi.GetValue(resultObj) as Distributedload;
                if (double.IsNaN(value[Distributedload.N_mm2]))
                {
                    sb.AppendLine($"            Assert.AreEqual(true, double.IsNaN({resultText}.{pi.Name}[Distributedload.N_mm2]));");
                    return true;
                }
                if (double.IsInfinity(value[Distributedload.N_mm2]))
                {
                    sb.AppendLine($"            Assert.AreEqual(true, double.IsInfinity({resultText}.{pi.Name}[Distributedload.N_mm2]));");
                    return true;
                }
                sb.AppendLine($"            Assert.AreEqual({value[Distributedload.N_mm2]}, {resultText}.{pi.Name}[Distributedload.N_mm2], 0.0001);");
                return true;
            }
            // Surface values here are compared in mm2, although Element writes reinforcement areas
            // in cm2.
            if (pi.PropertyType == typeof(Surface))
            {
                Surface value = pi.GetValue(resultObj) as Surface;
                if (double.IsNaN(value[Surface.mm2]))
                {
                    sb.AppendLine($"            Assert.AreEqual(true, double.IsNaN({resultText}.{pi.Name}[Surface.mm2]));");
                    return true;
                }
                if (double.IsInfinity(value[Surface.mm2]))
                {
                    sb.AppendLine($"            Assert.AreEqual(true, double.IsInfinity({resultText}.{pi.Name}[Surface.mm2]));");
                    return true;
                }
                sb.AppendLine($"            Assert.AreEqual({value[Surface.mm2]}, {resultText}.{pi.Name}[Surface.mm2], 0.0001);");
                return true;
            }
            // Angles are compared in degrees.
            if (pi.PropertyType == typeof(Degree))
            {
                Degree value = pi.GetValue(resultObj) as Degree;
                if (double.IsNaN(value[Degree.DEG]))
                {
                    sb.AppendLine($"            Assert.AreEqual(true, double.IsNaN({resultText}.{pi.Name}[Degree.DEG]));");
                    return true;
                }
                if (double.IsInfinity(value[Degree.DEG]))
                {
                    sb.AppendLine($"            Assert.AreEqual(true, double.IsInfinity({resultText}.{pi.Name}[Degree.DEG]));");
                    return true;
                }
                sb.AppendLine($"            Assert.AreEqual({value[Degree.DEG]}, {resultText}.{pi.Name}[Degree.DEG], 0.0001);");
                return true;
            }
            // Enums are written as Type.Member, for example ELatticeGirderType.X, and compared
            // without tolerance.
            if (pi.PropertyType == typeof(ESurfaceRoughness))
            {
                ESurfaceRoughness value = (ESurfaceRoughness)pi.GetValue(resultObj);
                sb.AppendLine($"            Assert.AreEqual(ESurfaceRoughness.{value}, {resultText}.{pi.Name});");
                return true;
            }
            if (pi.PropertyType == typeof(ELatticeGirderType))
            {
                ELatticeGirderType elatticeGirderType = (ELatticeGirderType)pi.GetValue(resultObj);
                sb.AppendLine($"            Assert.AreEqual(ELatticeGirderType.{elatticeGirderType}, {resultText}.{pi.Name});");
                return true;
            }
            if (pi.PropertyType == typeof(ELatticeGirderDirection))
            {
                ELatticeGirderDirection eLatticeGirderDirection = (ELatticeGirderDirection)pi.GetValue(resultObj);
                sb.AppendLine($"            Assert.AreEqual(ELatticeGirderDirection.{eLatticeGirderDirection}, {resultText}.{pi.Name});");
                return true;
            }
            // Only List<T> itself is recognised here. Other collection types fall through to
            // return false.
            if (pi.PropertyType.IsGenericType && pi.PropertyType.GetGenericTypeDefinition() == typeof(List<>))
            {
                IList iList = pi.GetValue(resultObj) as IList;
                // An empty list emits nothing and falls through to return false.
                if (iList.Count > 0)
                {
                    // The property set is taken from the first element's runtime type and reused
                    // for every element.
                    PropertyInfo[] pis = iList[0].GetType().GetProperties();
                    for (int i = 0; i < iList.Count; i++)
                    {
                        foreach (System.Reflection.PropertyInfo pi2 in pis)
                        {
                            // Each element's properties are asserted at their index, for example
                            // ".Items[2].Value". Nested return values are ignored, so unsupported
                            // member types inside elements are skipped.
                            PropertyInfoOutput(pi2, iList[i], resultText + $".{pi.Name}[{i}]");
                        }
                    }
                    return true;
                }
            }
            // Signals to OutputResults that this property needs type-specific expansion or is left
            // out.
            return false;
        }

        #endregion
    }
}
