/*
 * Base class that raises PropertyChanged for a named property; subclasses call
 * NotifyPropertyChanged after changing a value.
 */
using System.ComponentModel;

namespace BRIVORIO.NotificationManager.Extensions
{
    public class ObservableObject : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        protected void NotifyPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
