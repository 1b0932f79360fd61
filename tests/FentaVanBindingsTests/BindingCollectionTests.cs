/*
 * Tests for BindingCollection and BindingSourceManager, using a small Item class that raises
 * PropertyChanged for its Text and its Child. One-way bindings follow a property chain such as
 * model.Child.Text: they react to a change at any link, fall back to a given value when a link
 * becomes null, and never write back to the model. Two-way bindings copy the value at once and
 * then in both directions.
 */
using System.ComponentModel;
using FentaVan.Bindings.Managers;
using FentaVan.Bindings.Storage;
using Microsoft.VisualStudio.TestTools.UnitTesting;

namespace FentaVanBindingsTests
{
    [TestClass]
    public class BindingCollectionTests
    {
        /// <summary>
        /// Both setters raise PropertyChanged on every assignment, even when the value does not
        /// change, which is what the bindings subscribe to.
        /// </summary>
        private class Item : INotifyPropertyChanged
        {
            private string m_text;
            private Item m_child;
            public event PropertyChangedEventHandler PropertyChanged;
            public string Text { get => m_text; set { m_text = value; PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(Text))); } }
            public Item Child { get => m_child; set { m_child = value; PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(Child))); } }
        }

        [TestMethod]
        public void AddOneWayFollowsTheModelChain()
        {
            var model = new Item { Child = new Item { Text = "a" } };
            var viewModel = new Item();
            var bindings = new BindingCollection();
            bindings.AddOneWay(() => model.Child.Text, () => viewModel.Text, "none");
            Assert.AreEqual("a", viewModel.Text);

            model.Child.Text = "b";
            Assert.AreEqual("b", viewModel.Text);
            // Replacing the middle link must move the binding onto the new child, not leave it
            // watching the old one.
            model.Child = new Item { Text = "c" };
            Assert.AreEqual("c", viewModel.Text);
            // A null link in the chain puts the fallback "none" into the target.
            model.Child = null;
            Assert.AreEqual("none", viewModel.Text);
            // The binding is one-way, so writing the target leaves the model, and its null Child,
            // untouched.
            viewModel.Text = "d";
            Assert.IsNull(model.Child);

            // A manager's links are forced once its Source changes, also to null.
            var manager = new BindingSourceManager<Item> { Source = model };
            manager.AddOneWay(m => m.Text, () => viewModel.Text, "none");
            manager.Source = null;
            Assert.AreEqual("none", viewModel.Text);
        }

        [TestMethod]
        public void AddTwoWayKeepsBothSidesInStep()
        {
            var model = new Item { Text = "1" };
            var viewModel = new Item();
            var bindings = new BindingCollection();
            // The model's value is copied to the view model as soon as the binding is added,
            // before any change is made.
            bindings.AddTwoWay(() => model.Text, () => viewModel.Text);
            Assert.AreEqual("1", viewModel.Text);

            viewModel.Text = "2";
            Assert.AreEqual("2", model.Text);
            model.Text = "3";
            Assert.AreEqual("3", viewModel.Text);
        }
    }
}
