/*
 * Base for result views that write into a shared FlowDocument. The constructor resolves the view
 * controller, calculation and measurement services and sets the document's font and colour.
 * Refresh re-reads the current position. If the calculation status is not OK, it builds an error
 * section with FlowDocumentFormatTextCreator, lets subclasses add messages through
 * RefreshErrorMessages, and moves the parsed blocks into the document. Otherwise it calls
 * Refreshing, which subclasses override.
 */
using FentaVan.Extensions;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;
using ProFi.Windows.ViewModels.Ressource;

namespace ProFi.Windows.ViewModels.InfoArea.SpecificResults
{
    internal class SpecificResultsBase : ISpecificResults, IRefresh
    {
        protected FlowDocument resultFlowDocument;
        protected IViewController viewController;
        protected AppMeasureUnit m_measurementService;
        protected HDBPosition position;
        protected Paragraph paraHeader;
        protected ICalculationService calculation;

        /// <summary>
        /// Leaves every field null; a subclass using this constructor must set them before calling
        /// Refresh.
        /// </summary>
        protected SpecificResultsBase()
        {
            ;
        }

        public SpecificResultsBase(FlowDocument resultFlowDocument, IServiceProvider serviceProvider)
        {
            this.viewController = serviceProvider.GetService<IViewController>();
            this.calculation = serviceProvider.GetService<ICalculationService>();
            // The 'as' cast gives null when the registered service is not an AppMeasureUnit.
            this.m_measurementService = serviceProvider.GetService<IMeasurementService>() as AppMeasureUnit;

            this.resultFlowDocument = resultFlowDocument;
            this.paraHeader = new Paragraph();
            this.paraHeader.FontSize = 12;
            this.paraHeader.FontFamily = new FontFamily("Arial");
            this.paraHeader.Foreground = Brushes.Blue;

            this.resultFlowDocument.FontSize = 12;
            this.resultFlowDocument.FontFamily = new FontFamily("Arial");
            this.resultFlowDocument.Foreground = Brushes.Blue;
        }

        protected string GetFormatValueString(double value, MeasurementUnit unit)
        {
            // The number format depends on the unit and the unit symbol follows it; with a "0.0"
            // format and symbol "kN", 12.34 gives "12.3 kN".
            return string.Format("{0} {1}", value.ToString(m_measurementService.Format(unit)), unit.Symbol);

        }

        public virtual void Refresh()
        {
            // Null when the model is not an HDBPosition; GetReinforcement dereferences it without
            // a check.
            this.position = viewController.Model as HDBPosition;

            paraHeader.Inlines.Clear();
            if (!this.calculation.Status.OK)
            {
                // The Blocks property parses the built markup into a temporary document. The red
                // bold headline is followed by whatever subclasses write in RefreshErrorMessages.
                FlowDocumentFormatTextCreator textCreator = new FlowDocumentFormatTextCreator("Blue");
                textCreator.InitFlowDocument();
                textCreator.WriteFLine(ResultRessource.ProofOfPunchingShearResistanceNotRealised, "Red", true);
                RefreshErrorMessages(textCreator);
                textCreator.ExitFlowDocument();
                var blocks = textCreator.Blocks;
                // GetUpperBound(0) is the last index, so an empty array gives -1 and the loop does
                // not run.
                for (var i = 0; i <= blocks.GetUpperBound(0); i++)
                {
                    // A WPF Block can belong to only one document, so each block is detached from
                    // the temporary document before it is added; adding it while still attached
                    // would throw.
                    var parentDocument = blocks[i].Parent as FlowDocument;
                    if (parentDocument != null)
                        parentDocument.Blocks.Remove(blocks[i]);
                    // Blocks are appended to resultFlowDocument; its existing content is not
                    // cleared here.
                    this.resultFlowDocument.Blocks.Add(blocks[i]);
                }
                // Returning here skips Refreshing, so subclasses render no results when the
                // calculation failed.
                return;
            }

            this.paraHeader.Foreground = Brushes.Blue;
            this.paraHeader.FontWeight = FontWeights.Normal;

            Refreshing();
        }


        public virtual void Refreshing()
        {
            // This local paragraph hides the paraHeader field. The default adds a red bold notice
            // that says these results are not implemented.
            Paragraph paraHeader = new Paragraph();
            paraHeader.FontSize = 12;
            paraHeader.FontFamily = new FontFamily("Arial");
            paraHeader.Foreground = Brushes.Red;
            paraHeader.FontWeight = FontWeights.Bold;

            paraHeader.Inlines.Add(new Run(ResultRessource.TheCalculationOrShortResultsIsNotYetImplemented));
            this.resultFlowDocument.Blocks.Add(paraHeader);
        }

        /// <summary>
        /// Empty hook that subclasses override to write error details into the error section.
        /// </summary>
        public virtual void RefreshErrorMessages(FlowDocumentFormatTextCreator fd)
        {
        }

        #region FDB

        protected void AddReinforcement(StringBuilder sb)
        {
            // Puts the reinforcement summary on its own line after a blank line.
            sb.AppendLine();
            sb.AppendLine(GetReinforcement());
        }

        private string GetReinforcement()
        {
            // Both directions use the same depth dm in cm. For example, with GetRohX() = 0.5 and
            // dm = 20 cm, asx prints as "10.0".
            double hx = position.Geometry.Slab.dm.Value(Linear.cm);
            double hy = position.Geometry.Slab.dm.Value(Linear.cm);


            EInputOptionsReinforcement option = position.Geometry.Slab.ReinforcementInputOptionIndex;
            // NoReinforcement and the three input options all give the same text; any other option
            // value gives an empty string.
            switch (option)
            {
                    case EInputOptionsReinforcement.NoReinforcement:
                        return string.Format("asx = {0:0.0} cm²/m | asy = {1:0.0} cm²/m",
                                position.Geometry.Slab.RhoProvider.GetRohX() * hx,
                                position.Geometry.Slab.RhoProvider.GetRohY() * hy);

                    case EInputOptionsReinforcement.CountDiameterSpacing:
                    case EInputOptionsReinforcement.AreaSpacing:
                    case EInputOptionsReinforcement.BandReinforcement:

                        return string.Format("asx = {0:0.0} cm²/m | asy = {1:0.0} cm²/m",
                                position.Geometry.Slab.RhoProvider.GetRohX() * hx,
                                position.Geometry.Slab.RhoProvider.GetRohY() * hy);

            }
            return string.Empty;
        }

        #endregion
    }
}
