/*
 * Gives page-specific printers a shared base made of three parts: default section methods that
 * each write a one-line label to the PageFrame, service lookups through the injected provider, and
 * short helpers that wrap text in the markup tags of an IPageFrameFormatProvider. Subclasses
 * override the print methods and build rows by nesting the helpers; for example, B(V("x", "1"))
 * yields "</BOLD/x</BOT/1/>/>".
 */
namespace BrariTor.Printing
{
    using System;
    using System.Drawing;
    using SellaVia;
    using SellaVia.Common;
    using BrariTor.Printing.Interfaces;
    using BrariTor.Project;
    using BrariTor.Services;

    internal abstract class ASpecificPrintingSubjectBase : ISpecificPrintingSubject
    {

        /// <summary>
        /// Each instance creates its own provider, and because the field is protected a subclass
        /// can swap it to change the markup that every helper emits.
        /// </summary>
        protected IPageFrameFormatProvider m_formatProvider = new PageFrameFormatProvider();

        protected ASpecificPrintingSubjectBase(IServiceProvider serviceContainer, PageFrame pageFrame)
        {
            this.ServiceContainer = serviceContainer;
            this.PageFrame = pageFrame;
        }

        public ITableResultsRepository TableResultsRepository { get; set; }

        /// <summary>
        /// Resolved anew on each read, with no caching. Returns null when no provider was given or
        /// when the view controller's Model is not an IPosition.
        /// </summary>
        protected IPosition Position
        {
            get
            {
                if (this.ServiceContainer == null)
                {
                    return null;
                }

                return this.ServiceContainer.GetService<BrariTor.Services.IViewController>().Model as IPosition;
            }
        }

        /// <summary>
        /// Like the other service properties, this returns null instead of throwing when the object
        /// was built without a provider.
        /// </summary>
        protected ProFi.Contracts.IMeasurementService MeasurementService
        {
            get
            {
                if (this.ServiceContainer == null)
                {
                    return null;
                }

                return this.ServiceContainer.GetService<ProFi.Contracts.IMeasurementService>();
            }
        }

        protected ICalculationService CalculationService
        {
            get
            {
                if (this.ServiceContainer == null)
                {
                    return null;
                }

                return this.ServiceContainer.GetService<ICalculationService>();
            }
        }

        protected PageFrame PageFrame { get; private set; }

        protected IServiceProvider ServiceContainer { get; private set; }

        /// <summary>
        /// Each default section writes only its label row, and printGraphic writes nothing, so a
        /// subclass that does not override a method gets just that label or no output at all.
        /// </summary>
        public virtual void printHeader(Graphics g, int page)
        {
            this.PageFrame.OutTextRowf(g, $"Header:");
        }

        public virtual void printGraphic(Graphics g, int page)
        {
        }

        public virtual void printInput(Graphics g, int page)
        {
            this.PageFrame.OutTextRowf(g, $"Input:");
        }

        public virtual void printCalculation(Graphics g, int page)
        {
            this.PageFrame.OutTextRowf(g, $"Calculation:");
        }

        public virtual void printDetailResults(Graphics g, int page)
        {
            this.PageFrame.OutTextRowf(g, $"DetailResults:");
        }

        protected string B(string value)
        {
            return this.m_formatProvider.Bold(value);
        }

        protected string U(string value)
        {
            return this.m_formatProvider.Underline(value);
        }

        /// <summary>
        /// Formats with the current culture, so the decimal separator follows the thread's
        /// settings. The format argument is any numeric format string, such as "F2".
        /// </summary>
        protected string F(double value, string format)
        {
            return value.ToString(format);
        }

        protected string I(string value)
        {
            return this.m_formatProvider.Italic(value);
        }

        protected string D(string value)
        {
            return this.m_formatProvider.Down(value);
        }

        protected string T(string value)
        {
            return this.m_formatProvider.Top(value);
        }

        /// <summary>
        /// T has three overloads: a string alone goes through Top, a number alone produces only a
        /// tab mark, and a string plus a number puts that tab mark in front of the string.
        /// </summary>
        protected string T(double tab)
        {
            return this.m_formatProvider.Tab(tab);
        }

        protected string T(string value, double tab)
        {
            return this.m_formatProvider.Tab(value, tab);
        }

        protected string S(string value)
        {
            return this.m_formatProvider.Symbol(value);
        }

        protected string Sm(string value)
        {
            return this.m_formatProvider.Small(value);
        }

        protected string R(string value, int e)
        {
            return this.m_formatProvider.Root(value, e);
        }

        protected string V(string n, string i)
        {
            return this.m_formatProvider.Var(n, i);
        }

        protected string C(string value, string color)
        {
            return this.m_formatProvider.Color(value, color);
        }

        /// <summary>
        /// Cuts value to charCount characters and appends "...": "ABCDEFGHIJKL" with the default of
        /// 10 gives "ABCDEFGHIJ...", while a string of exactly 10 characters comes back unchanged.
        /// value must not be null.
        /// </summary>
        protected string ShortString(string value, int charCount = 10)
        {
            if (value.Length > charCount)
            {
                return $"{value.Substring(0, charCount)}...";
            }
            return value;
        }
    }
}
