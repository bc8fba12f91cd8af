/*
 * Base for models that raise PropertyChanged; subclasses call OnPropertyChanged, which passes the
 * model as sender.
 */
using System.ComponentModel;

namespace i2.Notebook.Internal.Models
{
    public abstract class ObservableModel : INotifyPropertyChanged 
    {
        public event PropertyChangedEventHandler PropertyChanged;
        protected void OnPropertyChanged(PropertyChangedEventArgs eventArgs)
        {
            // The local copy keeps a concurrent unsubscribe from nulling the handler after the
            // check.
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null)
            {
                handler(this, eventArgs);
            }
        }
    }
}
