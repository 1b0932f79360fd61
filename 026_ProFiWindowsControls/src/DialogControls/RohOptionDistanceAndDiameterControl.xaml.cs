/*
 * Limits typing in an editable ComboBox to text that parses as a non-negative number under the
 * current culture. A '.' or ',' that is not the culture's currency decimal separator is swapped
 * for the other character through decimalSeparators. A separator typed into empty or fully
 * selected text turns into a leading "0" and separator. Any other character must still parse when
 * appended to the end of the text.
 */
using ProFi.Windows.ViewModels.Reinforcement;
using System.Collections.Generic;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ProFi.Windows.Controls.DialogControls
{
    /// <summary>
    /// Interaktionslogik für RohOptionDistanceAndDiameterControl.xaml
    /// </summary>
    public partial class RohOptionDistanceAndDiameterControl : UserControl
    {
        /// <summary>
        /// Pairs each separator character with the other; it is used only when the typed character
        /// is not the culture's separator.
        /// </summary>
        private Dictionary<char, string> decimalSeparators = new Dictionary<char, string>();
        public RohOptionDistanceAndDiameterControl()
        {
            InitializeComponent();

            this.decimalSeparators.Add('.', ",");
            this.decimalSeparators.Add(',', ".");
        }

        private void OnPreviewTextInput(object sender, TextCompositionEventArgs e)
        {
            ComboBox cb = sender as ComboBox;
            if (cb == null)
                return;

            // The ComboBox template's editable text part, which supplies the selection and the
            // caret.
            TextBox tb = cb.Template.FindName("PART_EditableTextBox", cb) as TextBox;

            switch (e.Text[0])
            {
                case '.':
                case ',':
                    decimal outputNumber;
                    string separator = Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator;

                    if (separator != e.Text[0].ToString())
                    {
                        // Empty text, a full selection, or the caret at 0 with a parsable result
                        // gives "0" plus the swapped separator, with the caret at 2. Under a
                        // culture using ",", a typed "." in empty text becomes "0,".
                        if (cb.Text.Length == 0 || (tb.SelectedText == cb.Text) || (tb.SelectionStart == 0 && decimal.TryParse(cb.Text.Insert(tb.SelectionStart, "0" + this.decimalSeparators[e.Text[0]]), out outputNumber)))
                        {
                            if (tb.SelectedText == cb.Text)
                            {
                                cb.Text = ("0" + this.decimalSeparators[e.Text[0]]);
                            }
                            else
                            {
                                cb.Text = cb.Text.Insert(0, "0" + this.decimalSeparators[e.Text[0]]);
                            }

                            tb.SelectionStart = 2;
                        }
                        else if (decimal.TryParse(cb.Text + this.decimalSeparators[e.Text[0]], out outputNumber))
                        {
                            int caret = tb.SelectionStart;
                            cb.Text = cb.Text.Insert(caret, this.decimalSeparators[e.Text[0]]);
                            tb.SelectionStart = caret + 1;
                        }

                        // After the break the checks below still run on the rewritten text plus
                        // the typed character; "0,." fails to parse, so the key stays swallowed.
                        e.Handled = true;
                        break;
                    }

                    // The culture's own separator follows the same leading-zero rule.
                    if (cb.Text.Length == 0 || (tb.SelectedText == cb.Text))
                    {
                        if (tb.SelectedText == cb.Text)
                        {
                            cb.Text = ("0" + e.Text[0]);
                        }
                        else
                        {
                            cb.Text = cb.Text.Insert(0, "0" + e.Text[0]);
                        }

                        tb.SelectionStart = 2;
                        e.Handled = true;
                    }
                    else
                    {
                        if (tb.SelectionStart == 0 && decimal.TryParse(cb.Text.Insert(tb.SelectionStart, "0" + e.Text[0]), out outputNumber))
                        {
                            if (tb.SelectedText == cb.Text)
                            {
                                cb.Text = ("0" + e.Text[0]);
                            }
                            else
                            {
                                cb.Text = cb.Text.Insert(0, "0" + e.Text[0]);
                            }

                            tb.SelectionStart = 2;
                            e.Handled = true;
                        }
                    }
                    break;
                case '-':
                    // A first minus on empty or fully selected text returns with Handled left
                    // false, so it is accepted.
                    if (cb.Text.Length == 0 || (tb.SelectedText == cb.Text))
                        return;
                    break;
            }

            // Only the decimal parse sets the final Handled value, and outputInt only feeds the
            // sign check. Default decimal parsing allows a trailing sign, so "5" then "-" parses
            // as -5, which the negative check blocks.
            int outputInt = 0;
            e.Handled = e.Text.Length == 0 || !int.TryParse(cb.Text + e.Text[0], out outputInt);

            decimal outputDecimal = 0;
            e.Handled = e.Text.Length == 0 || !decimal.TryParse(cb.Text + e.Text[0], out outputDecimal);

            if (outputDecimal < 0 || outputInt < 0)
                e.Handled = true;
        }

        private void OnLostFocus(object sender, RoutedEventArgs e)
        {
            var cbx = sender as ComboBox;
            // An empty box falls back to its first item when it loses focus.
            if (cbx.Text.Length == 0 && cbx.Items.Count > 0)
                cbx.SelectedIndex = 0;
        }
    }
}
