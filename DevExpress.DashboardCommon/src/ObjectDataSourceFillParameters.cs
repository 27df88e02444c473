/*
 * Plain holder of a filter criteria, constructor parameters, data field names and an Action
 * callback, all settable, with no values set by default.
 */
using System;
using DevExpress.Data.Filtering;
using DevExpress.DataAccess.ObjectBinding;
namespace DevExpress.DashboardCommon {
    public class ObjectDataSourceFillParameters {
        public CriteriaOperator FilterExpression { get; set; }
        public ParameterList CtorParameters { get; set; }
        public string[] DataFields { get; set; }
        public Action DataSourceStorageCreated { get; set; }
    }
}
