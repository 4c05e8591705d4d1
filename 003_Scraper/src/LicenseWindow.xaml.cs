/*
 * Gates the opening of MainWindow behind a license key. A marker file, temp.txt, in the
 * application's base directory records an earlier accepted key. When the file exists, the
 * constructor's check skips the prompt; otherwise the button handler creates the file after a
 * matching key is entered, then swaps this window for MainWindow.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.IO;


namespace Scraper
{
    /// <summary>
    /// Interaction logic for LicenseWindow.xaml
    /// </summary>
    public partial class LicenseWindow : MahApps.Metro.Controls.MetroWindow
    {
        public LicenseWindow()
        {
            this.InitializeComponent();
            checkforlicense();
            
        }
        private void checkforlicense()
        {
            
            // Only the existence of the file is checked, not its contents.
            string tempFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "temp.txt");
            if (File.Exists(tempFile)) 
            {

                Application.Current.Dispatcher.BeginInvoke(System.Windows.Threading.DispatcherPriority.Background, new Action(delegate() { loadingLabel.Visibility = System.Windows.Visibility.Visible; }));
                MainWindow main = new MainWindow();
                this.Close();
                main.Show();
            }

        }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            
            // The entered text must equal the constant exactly, including case and whitespace; any
            // other text leaves the window open with no feedback.
            if (licenseBox.Text.Equals("LICENSE_KEY_PLACEHOLDER"))
            {

                Application.Current.Dispatcher.BeginInvoke(System.Windows.Threading.DispatcherPriority.Background, new Action(delegate() { loadingLabel.Visibility = System.Windows.Visibility.Visible; }));
                File.Create(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "temp.txt"));
                MainWindow main = new MainWindow();
                this.Close();
                main.Show();
            }
        }


    }
}
