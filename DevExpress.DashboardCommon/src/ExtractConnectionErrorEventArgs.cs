/*
 * Bundles a data source name, an exception, a file name and a driver name with settable Handled
 * and Cancel flags for event handlers.
 */
using System;

namespace DevExpress.DashboardCommon {
    public class ExtractConnectionErrorEventArgs : EventArgs {
        public bool Handled { get; set; }
        public bool Cancel { get; set; }
        public string DataSourceName { get; private set; }
        public Exception Exception { get; private set; }
        public string FileName { get; set; }
        public string DriverName { get; set; }
        /// <summary>
        /// FileName and DriverName keep public setters, unlike DataSourceName and Exception, which
        /// only this constructor sets.
        /// </summary>
        public ExtractConnectionErrorEventArgs(string dataSourceName, Exception exception, string fileName, string extractDriverName) {
            DataSourceName = dataSourceName;
            Exception = exception;
            FileName = fileName;
            DriverName = extractDriverName;
        }
    }
}
