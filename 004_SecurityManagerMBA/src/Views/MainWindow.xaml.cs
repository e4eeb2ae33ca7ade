using System.ComponentModel;
using System.Windows;
using SecurityManager.MBA.ViewModels;

namespace SecurityManager.MBA.Views
{
    public partial class MainWindow : Window
    {
        public MainWindow()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Closing the window goes through the view model, so Main decides whether the bundle
        /// exits or only cancels the running apply.
        /// </summary>
        protected override void OnClosing(CancelEventArgs e)
        {
            base.OnClosing(e);
            (DataContext as MainViewModel)?.Close(e);
        }
    }
}
