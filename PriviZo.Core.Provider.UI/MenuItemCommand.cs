using System;
using System.Windows.Input;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// ICommand that wraps a delegate, so the bookmark list's menu items can bind to plain methods.
    /// </summary>
    public class MenuItemCommand : ICommand
    {
        private readonly Action<object> _execute = null;
        private readonly Func<object, bool> _canExecute = null;

        /// <summary>
        /// Creates a new command that can always execute.
        /// </summary>
        /// <param name="execute">The execution logic.</param>
        public MenuItemCommand(Action<object> execute)
        {
            // With no predicate, CanExecute always returns true.
            this._execute = execute;
        }

        /// <summary>
        /// Creates a new command.
        /// </summary>
        /// <param name="execute">The execution logic.</param>
        /// <param name="canExecute">The execution status logic.</param>
        public MenuItemCommand(Action<object> execute, Func<object, bool> canExecute)
        {
            this._execute = execute;
            this._canExecute = canExecute;
        }

        #region ICommand Members

        ///<summary>
        ///
        ///Defines the method that determines whether the command can execute in its current state.
        ///
        ///</summary>
        ///
        ///<returns>
        ///
        ///true if this command can be executed; otherwise, false.
        ///
        ///</returns>
        ///
        ///<param name="parameter">Data used by the command.  If the command does not require data to be passed, this object can be set to null.
        ///</param>
        bool ICommand.CanExecute(object parameter)
        {
            // A null predicate means the command is always enabled.
            if (_canExecute != null)
            {
                return _canExecute(parameter);
            }

            return true;
        }


        /// <summary>
        /// WPF does not raise this by itself; callers must call NotifyCanExecuteChanged when the
        /// predicate's answer may have changed.
        /// </summary>
        public event EventHandler CanExecuteChanged;

        ///<summary>
        ///raises the <see cref="CanExecuteChanged"/> event.
        ///</summary>
        public void NotifyCanExecuteChanged()
        {
            // The handler is copied to a local first, so a subscriber removed on another thread
            // between the check and the call cannot cause a null call.
            EventHandler temp = CanExecuteChanged;
            if (temp != null)
            {
                temp(this, EventArgs.Empty);
            }
        }

        ///<summary>
        ///
        ///Defines the method to be called when the command is invoked.
        ///
        ///</summary>
        ///
        ///<param name="parameter">Data used by the command.  If the command does not require data to be passed, this object can be set to null.
        ///</param>
        void ICommand.Execute(object parameter)
        {
            // Throws NullReferenceException if the command was built with a null execute action.
            _execute(parameter);
        }

        #endregion
    }
}
