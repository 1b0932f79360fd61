/*
 * Builds detail dialog windows backed by a new DetailDialog view model. It can also show one
 * beside a button, with the caller's view model set as the dialog's Model first.
 */
using SellaVia.Extensions;
using ProFi.Contracts;
using ProFi.Project;
using ProFi.Windows.ViewModels;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace ProFi.Windows.Controls.Factories
{
    public class DetailDialogWindowFactory : IDetailDialogWindowFactory
    {
        public DetailDialogWindowFactory()
        {
        }

        public Window CreateNewDetailDialog()
        {
            return new DetailDialogWindow()
                   {
                       DataContext = new DetailDialog()
                   };
        }

        public void CreateNewDetailDialogAndShow(Button button, Object viewModel)
        {
            Window window = CreateNewDetailDialog();

            (window.DataContext as DetailDialog).Model = viewModel;

            Point point = button.PointToScreen(new Point(0, 0));

            PresentationSource source = PresentationSource.FromVisual(button);

            // PointToScreen gives device pixels, and M11/M22 hold the DPI scale, so point.X * 96 /
            // x_mult equals point.X / scale in device-independent units. For example, at scale 1.5
            // a screen X of 300 gives Left 200, plus the button width so the window opens at the
            // button's right edge.
            double x_mult = 96.0 * source.CompositionTarget.TransformToDevice.M11;
            double y_mult = 96.0 * source.CompositionTarget.TransformToDevice.M22;

            window.Left = (point.X * 96.0 / x_mult) + button.ActualWidth;
            window.Top = (point.Y * 96.0 / y_mult);

            window.Show();
        }
    }
}
