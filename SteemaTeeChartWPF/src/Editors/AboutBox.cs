/*
 * Shows a modal About window. Its constructor loads the logo image and puts the running assembly's
 * version into a label. It also wires the link label: a left-button press opens the label's text
 * through the shell, and the window's cursor turns to a hand while over the label and back to an
 * arrow on leaving.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Reflection;
using System.Windows;

namespace Steema.TeeChart.WPF.Editors
{
    /// <summary>
    /// Interaction logic for AboutBox.xaml
    /// </summary>
    [ToolboxItem(false)]
    public partial class AboutBox : Window
    {
        public AboutBox()
        {
            InitializeComponent();

            image1.Source = UtilsWPF.GetIcon("Images.teechart.png");
            labelLink.MouseDown += (s, e) =>
            {
                if (e.LeftButton == System.Windows.Input.MouseButtonState.Pressed)
                    Process.Start(new ProcessStartInfo(labelLink.Content.ToString()) { UseShellExecute = true });
            };
            labelLink.MouseEnter += (s, e) => { Cursor = System.Windows.Input.Cursors.Hand; };
            labelLink.MouseLeave += (s, e) => { Cursor = System.Windows.Input.Cursors.Arrow; };
            version.Content = Assembly.GetExecutingAssembly().GetName().Version.ToString();
        }

        /// <summary>
        /// Blocks until the dialog closes, for example through button1.
        /// </summary>
        public static void ShowModal()
        {
            var dialog = new AboutBox();
            dialog.ShowDialog();
        }
        private void button1_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }
    }
}
