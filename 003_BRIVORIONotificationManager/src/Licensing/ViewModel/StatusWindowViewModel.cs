/*
 * Backs the license status window. LoadLicenses runs an update check; when it finishes, one
 * LicenseDataViewModel per result is added to Licenses, and in auto-renew mode the updatable ones
 * are renewed immediately. ProcessLicensesForRenewal sends a list to a LicenseUpdateProcessor.
 * When that finishes, each result is written back onto the row with the same serial number and
 * activation ID. Processing is true while either step runs, and both visibility properties are
 * re-announced after each step.
 */
using BRIVORIO.NotificationManager.Extensions;
using BRIVORIO.NotificationManager.Licensing.Model;
using BRIVORIO.SecurityWrapper;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace BRIVORIO.NotificationManager.Licensing.ViewModel
{
    public class StatusWindowViewModel : ObservableObject
    {
        bool _processing;
        private ObservableCollection<LicenseDataViewModel> _licenceData;
        private string _statusMessage;

        public StatusWindowViewModel()
        {
            _licenceData = new ObservableCollection<LicenseDataViewModel>();
        }

        internal LicenseUpdateCheckProcessor LicenseUpdateCheckProcessor { get; set; }
        internal LicenseUpdateProcessor LicenseUpdateProcessor { get; set; }

        public bool Processing
        {
            get
            {
                return _processing;
            }
            set
            {
                _processing = value;
                NotifyPropertyChanged("Processing");
            }
        }

        /// <summary>
        /// True when at least one row can be updated.
        /// </summary>
        public bool UpdateColumnVisible
        {
            get
            {
                int count = 0;
                foreach (var license in Licenses)
                {
                    if (license.CanUpdate)
                        count++;
                }

                return count > 0;
            }
        }

        /// <summary>
        /// Needs two or more updatable rows. With exactly one, the update column shows but the
        /// update-all link does not.
        /// </summary>
        public bool UpdateAllVisible
        {
            get
            {
                int count = 0;
                foreach (var license in Licenses)
                {
                    if (license.CanUpdate)
                        count++;
                }

                return count > 1;
            }
        }

        public void LoadLicenses()
        {
            LicenseUpdateCheckProcessor = new LicenseUpdateCheckProcessor();
            LicenseUpdateCheckProcessor.OnCheckForUpdatesFinished += LicenseUpdateCheckProcessor_OnCheckForUpdatesFinished;
            Processing = true;
            LicenseUpdateCheckProcessor.ProcessLicensesForUpdateCheck();
        }

        /// <summary>
        /// Appends rows to the existing collection without clearing it first.
        /// </summary>
        private void LicenseUpdateCheckProcessor_OnCheckForUpdatesFinished(object sender, LicenseProcessingEventArgs e)
        {
            List<DpLicenseData> userLicensesForUpdate = new List<DpLicenseData>();
            foreach (var data in e.ProcessingResults)
            {
                if (data.CanUpdate)
                {
                    userLicensesForUpdate.Add(data.DpLicenseData);
                }

                Licenses.Add(new LicenseDataViewModel(data));
            }

            // These properties are computed on read and do not notify by themselves, so they are
            // raised here after the rows change.
            NotifyPropertyChanged("UpdateColumnVisible");
            NotifyPropertyChanged("UpdateAllVisible");
            Processing = false;

            if (userLicensesForUpdate.Count > 0)
            {
                if (ConfigurationSettings.AutoRenewMode)
                {
                    ProcessLicensesForRenewal(userLicensesForUpdate);
                }
            }
        }

        /// <summary>
        /// Creates a new processor on each call and replaces the property.
        /// </summary>
        internal void ProcessLicensesForRenewal(List<DpLicenseData> updateLicenseInfos)
        {
            Processing = true;
            LicenseUpdateProcessor = new LicenseUpdateProcessor();
            LicenseUpdateProcessor.OnUpdateLicensesFinished += LicenseUpdateProcessor_OnUpdateLicensesFinished;
            LicenseUpdateProcessor.ProcessLicensesForUpdate(updateLicenseInfos);
        }

        /// <summary>
        /// Returns the first row whose serial number and activation ID both match, or null when
        /// none does.
        /// </summary>
        private LicenseDataViewModel FindLicenseDataViewModel(DpLicenseData license)
        {
            foreach (var viewModel in Licenses)
            {
                if(viewModel.LicenseInfo.DpLicenseData.SerialNumber.Equals(license.SerialNumber))
                {
                    if (viewModel.LicenseInfo.DpLicenseData.ActivationId.Equals(license.ActivationId))
                    {
                        return viewModel;
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// A result with no matching row is ignored. CanUpdate is cleared whether the update
        /// succeeded or failed, so the row loses its update link after any attempt.
        /// </summary>
        private void LicenseUpdateProcessor_OnUpdateLicensesFinished(object sender, LicenseProcessingEventArgs e)
        {
            foreach (var data in e.ProcessingResults)
            {
                var viewModel = FindLicenseDataViewModel(data.DpLicenseData);
                if (viewModel != null)
                {
                    viewModel.HasErrors = data.HasErrors;
                    viewModel.CanUpdate = false;
                    viewModel.Message = data.Message;
                }
            }
            
            NotifyPropertyChanged("UpdateColumnVisible");
            NotifyPropertyChanged("UpdateAllVisible");
            Processing = false;
        }

        /// <summary>
        /// Replacing the collection raises Licenses. Adding to the collection is announced by the
        /// ObservableCollection itself.
        /// </summary>
        public ObservableCollection<LicenseDataViewModel> Licenses
        {
            get { return _licenceData; }
            set
            {
                _licenceData = value;
                NotifyPropertyChanged("Licenses");
            }
        }

        public string StatusMessage
        {
            get { return _statusMessage; }
            set
            {
                _statusMessage = value;
                NotifyPropertyChanged("StatusMessage");
            }
        }
    }
}
