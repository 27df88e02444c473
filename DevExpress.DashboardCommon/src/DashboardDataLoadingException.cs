/*
 * Wraps a set of data loading errors in one exception, keeps the errors for callers, and builds
 * the message from each error's text.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace DevExpress.DashboardCommon {
	public class DashboardDataLoadingException : Exception {
		static string ConcatErrorMessages(IEnumerable<DataLoadingError> errors) {
			// The fold starts from an empty string and puts a line break before every error, so
			// errors "a" and "b" give "\r\na\r\nb" with a leading break.
			return errors.Aggregate("", (result, error) => {
				return string.Format("{0}\r\n{1}", result, error.Error);
			});
		}
		public IEnumerable<DataLoadingError> Errors { get; private set; }
		public DashboardDataLoadingException(IEnumerable<DataLoadingError> errors) : base(ConcatErrorMessages(errors)) {
			Errors = errors;
		}
	}
}
