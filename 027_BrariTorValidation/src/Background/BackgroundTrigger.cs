/*
 * Mirrors the value of a member chosen by an expression into the Puffer property through a one-way
 * binding. It raises a property change notification whenever the mirrored value actually changes.
 * Name records the selector's property path.
 */
using System;
using System.ComponentModel;
using System.Linq.Expressions;
using Hardcodet.Util.Dependencies;
using FluentValidation.Internal;

namespace BrariTor.Validation.Background
{
    internal class BackgroundTrigger : AbstractNotifyPropertyChanged
    {
        /// <summary>
        /// The event args are built once and reused for every Puffer change notification.
        /// </summary>
        private static readonly PropertyChangedEventArgs m_pufferArgs = EventExtensions.CreatePropertyChangedArgs<BackgroundTrigger>(o => o.Puffer);

        private object m_puffer;
        private readonly LambdaBinding m_binding;


        public BackgroundTrigger(Expression<Func<object>> memberSelector)
        {
            // Name is the property path read from the selector expression, built with an empty
            // prefix.
            Name = PropertyChain.FromExpression(memberSelector).BuildPropertyName(string.Empty);
            // The binding is kept in a field, so it lives as long as this trigger.
            m_binding = LambdaBinding.BindOneWay(memberSelector, () => Puffer);
        }


        public string Name { get; set; }

        public object Puffer
        {
            get { return m_puffer; }
            set
            {
                // Equals suppresses the notification when an equal value is pushed again,
                // including null replacing null.
                if (!Equals(m_puffer, value))
                {
                    m_puffer = value;
                    firePropertyChangedEvent(m_pufferArgs);
                }
            }
        }
    }
}
