// Stand-in for Prism 4's Microsoft.Practices.Prism.Commands.DelegateCommand and
// DelegateCommand<T> (Prism 4 is not served by any registry): an ICommand that runs a delegate,
// always executable, as the view models use it.
using System;
using System.Windows.Input;

namespace Microsoft.Practices.Prism.Commands
{
    public class DelegateCommand : ICommand
    {
        private readonly Action _execute;

        public DelegateCommand(Action executeMethod)
        {
            _execute = executeMethod ?? throw new ArgumentNullException("executeMethod");
        }

        public event EventHandler CanExecuteChanged { add { } remove { } }

        public void Execute() { _execute(); }

        bool ICommand.CanExecute(object parameter) { return true; }

        void ICommand.Execute(object parameter) { Execute(); }
    }

    public class DelegateCommand<T> : ICommand
    {
        private readonly Action<T> _execute;

        public DelegateCommand(Action<T> executeMethod)
        {
            _execute = executeMethod ?? throw new ArgumentNullException("executeMethod");
        }

        public event EventHandler CanExecuteChanged { add { } remove { } }

        public void Execute(T parameter) { _execute(parameter); }

        bool ICommand.CanExecute(object parameter) { return true; }

        void ICommand.Execute(object parameter) { Execute((T)parameter); }
    }
}
