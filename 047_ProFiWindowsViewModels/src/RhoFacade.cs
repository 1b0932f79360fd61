/*
 * Tracks the reinforcement ratio source of the slab in the current view controller's model and
 * mirrors its Rho, RhoX and RhoY values as notifying properties. Setting ViewController subscribes
 * to its PropertyChanged and immediately picks RhoProvider from the model's slab geometry. Setting
 * RhoProvider subscribes to the provider and immediately copies all three values. Later
 * notifications from either source are filtered by property name, so only the listed names cause a
 * re-read. Four one-way bindings made in the constructor also push the provider into the nested
 * Switch, into each property whose type it matches, and null into the others.
 */
using FentaVan.Extensions;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.ComponentModel;
using System.Linq.Expressions;

namespace ProFi.Windows.ViewModels
{
    internal class RhoFacade : AbstractBindableViewModel
	{
        /// <summary>
        /// Keys under which the constructor stores its four provider-to-Switch bindings in the base
        /// class's binding table.
        /// </summary>
        protected const string RhoProviderToRhoSwitchRatioBindingKey = "RhoProvider->Switch.Ratio";
        protected const string RhoProviderToRhoSwitchAreaBindingKey = "RhoProvider->Switch.Area";
        protected const string RhoProviderToRhoSwitchCountAndDiameterBindingKey = "RhoProvider->Switch.CountAndDiameter";
        protected const string RhoProviderToRhoSwitchDistanceAndDiameterBindingKey = "RhoProvider->Switch.DistanceAndDiameter";
        /// <summary>
        /// Change args are built once per type from property lambdas and reused on every
        /// notification.
        /// </summary>
        private static readonly PropertyChangedEventArgs m_viewControllerArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs<RhoFacade>((o => o.ViewController));
        private static readonly PropertyChangedEventArgs m_rhoProviderArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs<RhoFacade>((o => o.RhoProvider));
        private static readonly PropertyChangedEventArgs m_rhoArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs<RhoFacade>((o => o.Rho));
        private static readonly PropertyChangedEventArgs m_rhoXArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs<RhoFacade>((o => o.RhoX));
        private static readonly PropertyChangedEventArgs m_rhoYArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs<RhoFacade>((o => o.RhoY));

       
        #region Subordinated ViewModels

        

        /// <summary>
        /// Holds the current provider split by concrete type, and each property is filled by one of
        /// the outer class's bindings. Setters raise a change only when the value differs.
        /// </summary>
        internal class RhoSwitch : FentaVan.WPF.Controls.AbstractViewModel
        {
            private static PropertyChangedEventArgs m_ratioArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs<RhoSwitch>((o => o.Ratio));

            private static PropertyChangedEventArgs m_areaArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs<RhoSwitch>((o => o.Area));

            private static PropertyChangedEventArgs m_countAndDiameterArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs<RhoSwitch>((o => o.CountAndDiameter));

            private static PropertyChangedEventArgs m_distanceAndDiameterArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs<RhoSwitch>((o => o.DistanceAndDiameter));

            private rhoSimple m_ratio;

            private reinfArea m_area;

            private BarCountAndDiameter m_countAndDiameter;

            private BarDistanceAndDiameter m_distanceAndDiameter;

            public rhoSimple Ratio
            {
                get
                {
                    return m_ratio;
                }
                set
                {
                    if (m_ratio != value)
                    {
                        m_ratio = value;
                        firePropertyChangedEvent(m_ratioArgs);
                    }
                }
            }

            public reinfArea Area
            {
                get
                {
                    return m_area;
                }
                set
                {
                    if (m_area != value)
                    {
                        m_area = value;
                        firePropertyChangedEvent(m_areaArgs);
                    }
                }
            }

            public BarCountAndDiameter CountAndDiameter
            {
                get
                {
                    return m_countAndDiameter;
                }
                set
                {
                    if (m_countAndDiameter != value)
                    {
                        m_countAndDiameter = value;
                        firePropertyChangedEvent(m_countAndDiameterArgs);
                    }
                }
            }

            public BarDistanceAndDiameter DistanceAndDiameter
            {
                get
                {
                    return m_distanceAndDiameter;
                }
                set
                {
                    if (m_distanceAndDiameter != value)
                    {
                        m_distanceAndDiameter = value;
                        firePropertyChangedEvent(m_distanceAndDiameterArgs);
                    }
                }
            }
        }
        #endregion

        private IViewController m_viewController;
        private IRho m_rhoProvider;
        /// <summary>
        /// Created once in the constructor and never replaced, so the bindings always write into
        /// the same Switch instance.
        /// </summary>
        private readonly RhoSwitch m_rhoSwitch;
        private double m_rho;
        private double m_rhoX;
        private double m_rhoY;

        public RhoFacade()
        {
            m_rhoSwitch = new RhoSwitch();
            // Each binding watches RhoProvider and writes it through an as-cast. For example, a
            // reinfArea provider lands in Switch.Area, while Ratio, CountAndDiameter and
            // DistanceAndDiameter receive null.
            m_bindings.Add(RhoProviderToRhoSwitchRatioBindingKey, Hardcodet.Util.Dependencies.LambdaBinding.BindOneWay<IRho, rhoSimple>(() => RhoProvider, () => Switch.Ratio, p => p as rhoSimple));
            m_bindings.Add(RhoProviderToRhoSwitchAreaBindingKey, Hardcodet.Util.Dependencies.LambdaBinding.BindOneWay<IRho, reinfArea>(() => RhoProvider, () => Switch.Area, p => p as reinfArea));
            m_bindings.Add(RhoProviderToRhoSwitchCountAndDiameterBindingKey, Hardcodet.Util.Dependencies.LambdaBinding.BindOneWay<IRho, BarCountAndDiameter>(() => RhoProvider, () => Switch.CountAndDiameter, p => p as BarCountAndDiameter));
            m_bindings.Add(RhoProviderToRhoSwitchDistanceAndDiameterBindingKey, Hardcodet.Util.Dependencies.LambdaBinding.BindOneWay<IRho, BarDistanceAndDiameter>(() => RhoProvider, () => Switch.DistanceAndDiameter, p => p as BarDistanceAndDiameter));
        }

        public IViewController ViewController
        {
            get
            {
                return m_viewController;
            }
            set
            {
                if (m_viewController != value)
                {
                    // The controller must implement INotifyPropertyChanged, since the cast throws
                    // otherwise. The old controller is unhooked before the field changes, so it
                    // stops driving this facade.
                    if (m_viewController != null)
                    {
                        ((System.ComponentModel.INotifyPropertyChanged)m_viewController).PropertyChanged -= OnViewControllerChanged;
                    }

                    m_viewController = value;

                    if (m_viewController != null)
                    {
                        ((System.ComponentModel.INotifyPropertyChanged)m_viewController).PropertyChanged += OnViewControllerChanged;
                    }
                    // An empty property name stands for all properties, so this pulls the provider
                    // from the new model before ViewController itself is announced. Setting the
                    // controller to null leaves RhoProvider as it was.
                    if (m_viewController != null)
                    {
                        OnViewControllerChanged(value, new PropertyChangedEventArgs(string.Empty));
                    }
                    firePropertyChangedEvent(m_viewControllerArgs);
                }
            }

        }

        public IRho RhoProvider
        {
            get
            {
                return m_rhoProvider;
            }
            set
            {
                if (m_rhoProvider != value)
                {
                    // The provider must implement INotifyPropertyChanged for these casts. The old
                    // provider is unhooked so that its later changes no longer update the Rho
                    // values.
                    if (m_rhoProvider != null)
                    {
                        ((System.ComponentModel.INotifyPropertyChanged)m_rhoProvider).RemoveHandler(OnRhoChanged);
                    }

                    m_rhoProvider = value;

                    if (m_rhoProvider != null)
                    {
                        ((System.ComponentModel.INotifyPropertyChanged)m_rhoProvider).AddHandler(OnRhoChanged);
                    }
                    // Unlike the ViewController setter, this one announces the change first, so
                    // listeners see the new provider before Rho, RhoX and RhoY are refreshed from
                    // it. A null provider leaves the three values unchanged.
                    firePropertyChangedEvent(m_rhoProviderArgs);
                    if (m_rhoProvider != null)
                    {
                        OnRhoChanged(value, new PropertyChangedEventArgs(string.Empty));
                    }
                }
            }
        }

        internal RhoSwitch Switch
        {
            get
            {
                return m_rhoSwitch;
            }
        }

        public double Rho
        {
            get
            {
                return m_rho;
            }
            set
            {
                // Double.Equals treats NaN as equal to NaN, so storing NaN twice raises only one
                // change, where == would raise it every time.
                if (!m_rho.Equals(value))
                {
                    m_rho = value;
                    firePropertyChangedEvent(m_rhoArgs);
                }
            }
        }

        public double RhoX
        {
            get
            {
                return m_rhoX;
            }
            set
            {
                if (!m_rhoX.Equals(value))
                {
                    m_rhoX = value;
                    firePropertyChangedEvent(m_rhoXArgs);
                }
            }
        }

        public double RhoY
        {
            get
            {
                return m_rhoY;
            }
            set
            {
                if (!m_rhoY.Equals(value))
                {
                    m_rhoY = value;
                    firePropertyChangedEvent(m_rhoYArgs);
                }
            }
        }

        /// <summary>
        /// Only the reinforcement input option, the model, or an empty name (meaning all
        /// properties) re-select the provider, and a null name matches no case. The controller's
        /// model must be an HDBPosition or the cast throws. Re-reading the same provider is a no-op
        /// because the RhoProvider setter checks for equality.
        /// </summary>
        private void OnViewControllerChanged(object sender, PropertyChangedEventArgs args)
        {
            switch (args.PropertyName)
            {
                case "Slab.ReinforcementInputOptionIndex":
                case "IModel":
                case "":
                    {
                        RhoProvider = ((HDBPosition)this.ViewController.Model).Geometry.Slab.RhoProvider;
                        break;
                    }
            }
        }

        private void OnRhoChanged(object sender, PropertyChangedEventArgs args)
        {
            // Names carry the provider type as a prefix and are matched literally, exact spellings
            // included. For example, BarCountAndDiameter raising BarCountAndDiameter.RohX re-reads
            // only RhoX, and unlisted names change nothing.
            switch (args.PropertyName)
            {
                case "rhoSimple.Rho":
                case "reinfArea.Roh":
                case "BarCountAndDiameter.Roh":
                case "BarDistanceAndDiameter.Roh":
                    {
                        Rho = RhoProvider.GetRoh();
                        break;
                    }

                case "rhoSimple.RhoX":
                case "reinfArea.RohX":
                case "BarCountAndDiameter.RohX":
                case "BarDistanceAndDiameter.RohX":
                    {
                        RhoX = RhoProvider.GetRohX();
                        break;
                    }

                case "rhoSimple.RhoY":
                case "reinfArea.RohY":
                case "BarCountAndDiameter.RohY":
                case "BarDistanceAndDiameter.RohY":
                    {
                        RhoY = RhoProvider.GetRohY();
                        break;
                    }

                // An empty name refreshes all three values, RhoX and RhoY before Rho; each setter
                // notifies only if its value actually changed.
                case "":
                    {
                        RhoX = RhoProvider.GetRohX();
                        RhoY = RhoProvider.GetRohY();
                        Rho = RhoProvider.GetRoh();
                        break;
                    }
            }
        }
    }
}
