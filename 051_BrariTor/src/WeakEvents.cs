using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace BrariTor
{
    /// <summary>
    /// Weak subscriptions for EventExtensions: the source holds a forwarder that keeps the handler's
    /// target only weakly and drops itself at the first event after that target is collected. (The
    /// WPF weak event managers are not implemented on Mono.)
    /// </summary>
    internal static class WeakEvents
    {
        private static readonly ConditionalWeakTable<object, List<object>> s_forwarders = new ConditionalWeakTable<object, List<object>>();

        internal static Forwarder<TArgs> Add<TArgs>(object source, EventHandler<TArgs> handler, string propertyName, Action<Forwarder<TArgs>> unsubscribe) where TArgs : EventArgs
        {
            var forwarders = s_forwarders.GetOrCreateValue(source);
            var forwarder = new Forwarder<TArgs>(handler.ThrowIfNull("handler"), propertyName, f => { unsubscribe(f); forwarders.Remove(f); });
            forwarders.Add(forwarder);
            return forwarder;
        }

        internal static void Remove<TArgs>(object source, EventHandler<TArgs> handler, string propertyName) where TArgs : EventArgs
        {
            s_forwarders.GetOrCreateValue(source).OfType<Forwarder<TArgs>>().FirstOrDefault(f => f.Matches(handler, propertyName))?.Detach();
        }

        internal sealed class Forwarder<TArgs> where TArgs : EventArgs
        {
            private readonly WeakReference m_target;
            private readonly MethodInfo m_method;
            private readonly string m_propertyName;
            private readonly Action<Forwarder<TArgs>> m_detach;

            internal Forwarder(EventHandler<TArgs> handler, string propertyName, Action<Forwarder<TArgs>> detach)
            {
                m_target = new WeakReference(handler.Target);
                m_method = handler.Method;
                m_propertyName = propertyName;
                m_detach = detach;
            }

            internal bool Matches(EventHandler<TArgs> handler, string propertyName)
            {
                return handler != null && m_method == handler.Method && m_target.Target == handler.Target && m_propertyName == propertyName;
            }

            internal void Detach() => m_detach(this);

            /// <summary>
            /// With a property name, only changes of that property or of all properties (an empty
            /// name) are passed on.
            /// </summary>
            internal void OnEvent(object sender, TArgs args)
            {
                var target = m_target.Target;
                if (target == null && !m_method.IsStatic)
                {
                    Detach();
                }
                else if (string.IsNullOrEmpty(m_propertyName) || !(args is PropertyChangedEventArgs e) || string.IsNullOrEmpty(e.PropertyName) || e.PropertyName == m_propertyName)
                {
                    ((EventHandler<TArgs>)Delegate.CreateDelegate(typeof(EventHandler<TArgs>), target, m_method))(sender, args);
                }
            }
        }
    }
}
