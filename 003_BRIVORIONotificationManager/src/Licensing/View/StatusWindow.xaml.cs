/*
 * Code-behind for the license status window. It sets its view model as the DataContext and asks it
 * to load licenses once the window has loaded. It forwards renewal clicks, for one row or for
 * every updatable row, to StatusWindowViewModel.ProcessLicensesForRenewal. The static
 * LicenseStatusOpen flag is true between Loaded and Unloaded.
 */
using BRIVORIO.NotificationManager.Extensions;
using BRIVORIO.NotificationManager.Licensing.ViewModel;
using BRIVORIO.SecurityWrapper;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;

namespace BRIVORIO.NotificationManager.Licensing.View
{
    public partial class StatusWindow : Window
    {
        public static bool LicenseStatusOpen { get; set; }

        public StatusWindow(StatusWindowViewModel dataContext)
        {
            InitializeComponent();
            StatusWindowViewModel = dataContext;
            SourceInitialized += StatusWindow_SourceInitialized;
            Loaded += StatusWindow_Loaded;
            Unloaded += StatusWindow_Unloaded;
            this.DataContext = dataContext;
        }

        private void StatusWindow_Unloaded(object sender, RoutedEventArgs e)
        {
            Unloaded -= StatusWindow_Unloaded;
            LicenseStatusOpen = false;
        }

        public StatusWindowViewModel StatusWindowViewModel { get; set; }

        private void StatusWindow_Loaded(object sender, RoutedEventArgs e)
        {
            // Detaches itself so licenses load only once, even if Loaded is raised again.
            Loaded -= StatusWindow_Loaded;
            StatusWindowViewModel.LoadLicenses();
            LicenseStatusOpen = true;
        }

        private void StatusWindow_SourceInitialized(object sender, System.EventArgs e)
        {
            this.HideMinimizeAndMaximizeButtons();
        }

        public void OnHyperlinkClick(object sender, RoutedEventArgs e)
        {
            // Expects the clicked TextBlock's Tag to hold the row's LicenseDataViewModel. Any
            // other sender or tag is ignored.
            if (sender is TextBlock textBlock)
            {
                if (textBlock.Tag is LicenseDataViewModel license)
                {
                    var list = new List<DpLicenseData>
                        {
                            license.LicenseInfo.DpLicenseData
                        };

                    StatusWindowViewModel.ProcessLicensesForRenewal(list);
                }
            }            
        }

        private void LicenseInforDataGrid_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Clearing the selection on every change keeps the grid with no selected rows.
            LicenseInforDataGrid.UnselectAll();
        }

        /// <summary>
        /// Renews every row whose CanUpdate is true. Nothing is sent when no row qualifies.
        /// </summary>
        private void Hyperlink_Click(object sender, RoutedEventArgs e)
        {
            var updateLicenses = new List<DpLicenseData>();

            foreach (var vm in StatusWindowViewModel.Licenses)
            {
                if (vm.CanUpdate)
                {
                    updateLicenses.Add(vm.LicenseInfo.DpLicenseData);
                }
            }

            if (updateLicenses.Count > 0)
            {
                StatusWindowViewModel.ProcessLicensesForRenewal(updateLicenses);
            }
        }
    }
}
