/*
 * Wraps an action and an optional predicate as a WPF ICommand; with no predicate, CanExecute
 * always returns true.
 */
using System;
using System.Windows.Input;

namespace SecurityManager.MBA.Infrastructure
{
    public class RelayCommand : ICommand
    {
        private readonly Action<object> execute;
        private readonly Predicate<object> canExecute;

        public RelayCommand(Action<object> execute) : this(execute, null)
        {
        }

        public RelayCommand(Action<object> execute, Predicate<object> canExecute)
        {
            this.execute = execute;
            this.canExecute = canExecute;
        }

        public event EventHandler CanExecuteChanged
        {
            // Subscribers attach to the global CommandManager.RequerySuggested, so WPF re-queries
            // CanExecute on its own and this class never raises the event.
            add => CommandManager.RequerySuggested += value;
            remove => CommandManager.RequerySuggested -= value;
        }

        public bool CanExecute(object parameter)
        {
            return canExecute == null ? true : canExecute(parameter);
        }

        public void Execute(object parameter)
        {
            execute(parameter);
        }
    }
}
