/*
 * Supplies one lazily created shared wait-form activator whose dashboard-specific SendCommand does
 * nothing.
 */
using System;
using DevExpress.DataAccess.Native;

namespace DevExpress.DashboardCommon.Native {
    public class EmptyDashboardWaitFormActivator : EmptyWaitFormActivator, IDashboardWaitFormActivator {
        static EmptyDashboardWaitFormActivator instance;
        public static EmptyDashboardWaitFormActivator Instance { get { return instance ?? (instance = new EmptyDashboardWaitFormActivator()); } }
        #region IDashboardWaitFormActivator implementation:
        /// <summary>
        /// Explicit implementation, reachable only through an IDashboardWaitFormActivator
        /// reference; both arguments are discarded.
        /// </summary>
        void IDashboardWaitFormActivator.SendCommand(Enum commandType, object value) {
        }
        #endregion
    }
}
