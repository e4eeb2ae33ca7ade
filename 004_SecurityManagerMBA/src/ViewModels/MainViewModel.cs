/*
 * Holds the state that the setup window binds to and turns its commands into events. Each property
 * setter stores the value and raises PropertyChanged. Each command only raises its matching event,
 * so the work itself lives with the subscribers. Closing goes through Close, which lets a
 * subscriber cancel it.
 */
using System;
using System.ComponentModel;
using System.Windows.Input;
using SecurityManager.MBA.Infrastructure;

namespace SecurityManager.MBA.ViewModels
{
    /// <summary>
    /// State of the setup window. Main sets the stage, progress and texts from the engine
    /// callbacks and listens to the requests that the window's commands raise.
    /// </summary>
    public class MainViewModel : INotifyPropertyChanged
    {
        private string _title;
        /// <summary>
        /// Defaults before the engine sets anything: active mode, the Progress stage, and a
        /// progress range of 0 to 100.
        /// </summary>
        private bool _isActiveMode = true;
        private MainWindowStage _currentStage = MainWindowStage.Progress;
        private bool _isLicenceAccepted;
        private int _currentProgressValue;
        private int _maximumProgressValue = 100;
        private string _currentPhase;
        private string _finishActionName;
        private string _detailedErrorMessage;

        public event PropertyChangedEventHandler PropertyChanged;
        public event Action CancelRequested;
        public event Action<CancelEventArgs> CloseRequested;
        public event Action InstallRequested;
        public event Action RepairRequested;
        public event Action UninstallRequested;
        public event Action LicenceAcceptRequested;

        public MainViewModel()
        {
            // The flag is set before the event is raised, so a handler already sees
            // IsLicenceAccepted as true.
            AcceptLicenceCommand = new RelayCommand(x =>
            {
                IsLicenceAccepted = true;
                LicenceAcceptRequested?.Invoke();
            });
            // With no subscriber these commands do nothing, because of the null-conditional
            // invoke.
            InstallCommand = new RelayCommand(x => InstallRequested?.Invoke());
            RepairCommand = new RelayCommand(x => RepairRequested?.Invoke());
            UninstallCommand = new RelayCommand(x => UninstallRequested?.Invoke());
            CancelCommand = new RelayCommand(x => CancelRequested?.Invoke());
            // A fresh CancelEventArgs is passed and its Cancel value is not read afterwards, so
            // setting Cancel on this path changes nothing once the call returns.
            CloseCommand = new RelayCommand(x => Close(new CancelEventArgs()));
        }

        public ICommand AcceptLicenceCommand { get; }
        public ICommand InstallCommand { get; }
        public ICommand RepairCommand { get; }
        public ICommand UninstallCommand { get; }
        public ICommand CancelCommand { get; }
        public ICommand CloseCommand { get; }

        /// <summary>
        /// Every setter raises PropertyChanged, even when the new value equals the old one.
        /// </summary>
        public string Title
        {
            get { return _title; }
            set { _title = value; NotifyPropertyChanged(nameof(Title)); }
        }

        /// <summary>
        /// False in a passive run, which the engine started with no full user interface.
        /// </summary>
        public bool IsActiveMode
        {
            get { return _isActiveMode; }
            set { _isActiveMode = value; NotifyPropertyChanged(nameof(IsActiveMode)); }
        }

        public MainWindowStage CurrentStage
        {
            get { return _currentStage; }
            set { _currentStage = value; NotifyPropertyChanged(nameof(CurrentStage)); }
        }

        public bool IsLicenceAccepted
        {
            get { return _isLicenceAccepted; }
            set { _isLicenceAccepted = value; NotifyPropertyChanged(nameof(IsLicenceAccepted)); }
        }

        /// <summary>
        /// No check keeps CurrentProgressValue between 0 and MaximumProgressValue; the setter
        /// stores whatever it is given.
        /// </summary>
        public int CurrentProgressValue
        {
            get { return _currentProgressValue; }
            set { _currentProgressValue = value; NotifyPropertyChanged(nameof(CurrentProgressValue)); }
        }

        public int MaximumProgressValue
        {
            get { return _maximumProgressValue; }
            set { _maximumProgressValue = value; NotifyPropertyChanged(nameof(MaximumProgressValue)); }
        }

        public string CurrentPhase
        {
            get { return _currentPhase; }
            set { _currentPhase = value; NotifyPropertyChanged(nameof(CurrentPhase)); }
        }

        public string FinishActionName
        {
            get { return _finishActionName; }
            set { _finishActionName = value; NotifyPropertyChanged(nameof(FinishActionName)); }
        }

        public string DetailedErrorMessage
        {
            get { return _detailedErrorMessage; }
            set { _detailedErrorMessage = value; NotifyPropertyChanged(nameof(DetailedErrorMessage)); }
        }

        /// <summary>
        /// Called by the close command and by the window when it is closing; a handler may set
        /// Cancel to keep the window open.
        /// </summary>
        public void Close(CancelEventArgs args)
        {
            // With several handlers, each receives the same args, so a Cancel set by one is seen
            // by later handlers and by the closing window.
            CloseRequested?.Invoke(args);
        }

        /// <summary>
        /// Raises the event with the given name; the setters pass nameof, so a renamed property
        /// stays in step with its notification.
        /// </summary>
        private void NotifyPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
