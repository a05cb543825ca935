// Stand-in for Prism 4's Microsoft.Practices.Prism.ViewModel.NotificationObject (Prism 4 is not
// served by any registry): the base class of the view models, with the member they call.
using System.ComponentModel;

namespace Microsoft.Practices.Prism.ViewModel
{
    public abstract class NotificationObject : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
