/*
 * Carries the requested user name and object space to a custom user-creation handler, which can
 * return the user it created through User and set Handled, inherited from HandledEventArgs.
 */
using System.ComponentModel;
using DevExpress.ExpressApp;
namespace DevExpress.ExpressApp.Security {
    public class CustomCreateUserEventArgs : HandledEventArgs {
        private string userName;
        private object user;
        private IObjectSpace objectSpace;
        public CustomCreateUserEventArgs(IObjectSpace objectSpace, string userName)
            : base() {
            this.userName = userName;
            this.objectSpace = objectSpace;
        }
        public string UserName {
            get { return userName; }
        }
        /// <summary>
        /// Null until a handler assigns the user object.
        /// </summary>
        public object User {
            get { return user; }
            set { user = value; }
        }
        public IObjectSpace ObjectSpace {
            get { return objectSpace; }
        }
    }
}
