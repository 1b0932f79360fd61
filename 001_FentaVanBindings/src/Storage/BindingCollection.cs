/*
 * Keeps an observable list of binding nodes and builds those nodes from lambda expressions. The
 * public AddOneWay and AddTwoWay forms and the protected Add forms all end in the six-argument
 * Add. That Add wraps its arguments in a descriptor, creates a generic node, sets the node's mode
 * from NewBindingMode and then stores the node. Add(LambdaBinding) instead wraps an already live
 * binding in a node that always reports Actived. Storing a node raises CollectionChanged.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq.Expressions;

using FentaVan.Bindings.Nodes;
using FentaVan.Extensions;

using Hardcodet.Util.Dependencies;

using System;

namespace FentaVan.Bindings.Storage
{
    public class BindingCollection : ObservableCollection<IBindingNode>
    {
        public BindingCollection() { NewBindingMode = BindingMode.Actived; }
        public BindingCollection(IEnumerable<IBindingNode> collection) : base(collection) { NewBindingMode = BindingMode.Actived; }
        public BindingCollection(List<IBindingNode> list) : base(list) { NewBindingMode = BindingMode.Actived; }

        /// <summary>
        /// Read on every add, so a change affects only nodes added afterwards and leaves existing
        /// nodes in their modes.
        /// </summary>
        public BindingMode NewBindingMode { get; set; }

        /// <summary>
        /// The node takes ownership, so disposing the node also disposes the binding passed in.
        /// </summary>
        public IBindingNode Add(LambdaBinding binding)
        {
            var node = new LambdaBindingNode(binding);

            // The argument is a node, not a LambdaBinding, so this resolves to the inherited
            // collection Add.
            this.Add(node);

            return node;
        }

        /// <summary>
        /// With no converter and equal types, a manual update copies the source value to the target
        /// unchanged.
        /// </summary>
        public IBindingNode AddOneWay<T>(Expression<Func<T>> source, Expression<Func<T>> target, T defaultValue = default(T))
            => Add(source, target, false, null, null, defaultValue);

        public IBindingNode AddOneWay<SourceType, TargetType>(Expression<Func<SourceType>> source, Expression<Func<TargetType>> target, Func<SourceType, TargetType> forwardConverter, TargetType defaultValue = default(TargetType))
            => Add(source, target, false, forwardConverter, null, defaultValue);

        public IBindingNode AddTwoWay<T>(Expression<Func<T>> source, Expression<Func<T>> target, T defaultValue = default(T))
            => Add(source, target, true, null, null, defaultValue);

        public IBindingNode AddTwoWay<SourceType, TargetType>(Expression<Func<SourceType>> source, Expression<Func<TargetType>> target, Func<SourceType, TargetType> forwardConverter, Func<TargetType, SourceType> reverseConverter, TargetType defaultValue = default(TargetType))
            => Add(source, target, true, forwardConverter, reverseConverter, defaultValue);

        /// <summary>
        /// The forms of Add that derived collections call without a converter, default value or reverse converter.
        /// </summary>
        protected LambdaBindingNode<T, T> Add<T>(Expression<Func<T>> source, Expression<Func<T>> target, bool isTwoWay)
            => Add<T, T>(source, target, isTwoWay, null, null, default(T));

        /// <summary>
        /// Only a forward converter is given, so a two-way binding built here gets a null reverse
        /// converter.
        /// </summary>
        protected LambdaBindingNode<SourceType, TargetType> Add<SourceType, TargetType>(Expression<Func<SourceType>> source, Expression<Func<TargetType>> target, bool isTwoWay, Func<SourceType, TargetType> forwardConverter)
            => Add(source, target, isTwoWay, forwardConverter, null, default(TargetType));

        protected LambdaBindingNode<SourceType, TargetType> Add<SourceType, TargetType>(Expression<Func<SourceType>> source, Expression<Func<TargetType>> target, bool isTwoWay, Func<SourceType, TargetType> forwardConverter, Func<TargetType, SourceType> reverseConverter)
            => Add(source, target, isTwoWay, forwardConverter, reverseConverter, default(TargetType));

        protected LambdaBindingNode<SourceType, TargetType> Add<SourceType, TargetType>(Expression<Func<SourceType>> source, Expression<Func<TargetType>> target, bool isTwoWay, Func<SourceType, TargetType> forwardConverter, Func<TargetType, SourceType> reverseConverter, TargetType defaultValue)
        {
            var descriptor = new LambdaBindingDescriptor<SourceType, TargetType>(source, target, isTwoWay, defaultValue, forwardConverter, reverseConverter);

            var node = new LambdaBindingNode<SourceType, TargetType>(descriptor);
            // The mode is set before the node is stored, so CollectionChanged handlers already see
            // it Actived with a live binding, or Manual or Deactivated with none.
            node.Mode = this.NewBindingMode;

            base.Add(node);

            return node;
        }
    }
}
