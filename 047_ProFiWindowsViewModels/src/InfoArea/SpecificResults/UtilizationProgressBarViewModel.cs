/*
 * Holds the state of one utilization bar as plain properties. Each property is backed by a field
 * and notifies through set<T> only when its value changes. The bar, its header, the β marker and
 * the VRd,max,u0 mark all start hidden, and every factor starts at zero, until they are filled in.
 */
using System;
using System.ComponentModel;
using System.Windows;
using FentaVan.Formula;
using FentaVan.WPF.Controls;

namespace ProFi.Windows.ViewModels.InfoArea.SpecificResults
{
    /// <summary>
    /// The info area's utilization bar: the shares of VRd,c, VRd,max,u0 and VRd,max (0..1) and the load β·VEd
    /// against VRd,max, as UtilizationProgressBarControler sets them after a calculation.
    /// </summary>
    public class UtilizationProgressBarViewModel : AbstractViewModel
    {
        /// <summary>
        /// Protected and preset to V with index Rd,max, so a derived bar can change the label that
        /// VRdmaxText returns.
        /// </summary>
        protected VarnameOperand m_VRdmaxText = new VarnameOperand { Name = "V", Index = "Rd,max" };

        private Visibility m_visibility = Visibility.Collapsed;
        private Visibility m_headerVisibility = Visibility.Collapsed;
        private Visibility m_betaVisibility = Visibility.Collapsed;
        /// <summary>
        /// Hidden rather than Collapsed: the VRd,max,u0 mark keeps its layout space while it is not
        /// shown, unlike the other parts.
        /// </summary>
        private Visibility m_VRdmaxu0Visibility = Visibility.Hidden;
        private VarnameOperand m_betaVEdText;
        private float m_VRdcFactor;
        private float m_VRdmaxu0Factor;
        private float m_VRdmaxFactor;
        private float m_betaValue;

        public UtilizationProgressBarViewModel(IServiceProvider serviceProvider)
        {
        }

        /// <summary>
        /// Virtual so that a derived bar can give its own title; this one reads the
        /// static-calculation resource.
        /// </summary>
        public virtual string HeaderText => ProFi.Windows.ViewModels.Ressource.ResultRessource.StaticCalculation;

        public VarnameOperand VRdmaxText => m_VRdmaxText;

        public Visibility Visibility { get => m_visibility; set => set(ref m_visibility, value, nameof(Visibility)); }

        public Visibility HeaderVisibility { get => m_headerVisibility; set => set(ref m_headerVisibility, value, nameof(HeaderVisibility)); }

        public Visibility BetaVisibility { get => m_betaVisibility; set => set(ref m_betaVisibility, value, nameof(BetaVisibility)); }

        public Visibility VRdmaxu0Visibility { get => m_VRdmaxu0Visibility; set => set(ref m_VRdmaxu0Visibility, value, nameof(VRdmaxu0Visibility)); }

        public VarnameOperand BetaVEdText { get => m_betaVEdText; set => set(ref m_betaVEdText, value, nameof(BetaVEdText)); }

        public float VRdcFactor { get => m_VRdcFactor; set => set(ref m_VRdcFactor, value, nameof(VRdcFactor)); }

        public float VRdmaxu0Factor { get => m_VRdmaxu0Factor; set => set(ref m_VRdmaxu0Factor, value, nameof(VRdmaxu0Factor)); }

        public float VRdmaxFactor { get => m_VRdmaxFactor; set => set(ref m_VRdmaxFactor, value, nameof(VRdmaxFactor)); }

        public float BetaValue { get => m_betaValue; set => set(ref m_betaValue, value, nameof(BetaValue)); }

        /// <summary>
        /// Equals(object, object) compares the boxed values. For the float factors, a repeated
        /// value, including a repeated NaN, therefore fires no PropertyChanged.
        /// </summary>
        private void set<T>(ref T field, T value, string name)
        {
            if (Equals(field, value))
                return;
            field = value;
            firePropertyChangedEvent(new PropertyChangedEventArgs(name));
        }
    }
}
