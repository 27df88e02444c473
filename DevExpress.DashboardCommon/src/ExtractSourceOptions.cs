/*
 * Holds the options that pick what an extract is built from (a data source, data member, filter
 * string, selected data fields, row count and parameters) and carries designer attributes for
 * editing them in a property grid. LoadFromXml and SaveToXml form a round trip over named child
 * elements. Saving writes an option only when it differs from its default constant. Loading sets a
 * property only when its element is present, so absent elements leave current values unchanged.
 * The data source is serialized through ExtractDataSourceHelper, and parameters through
 * DashboardParameter's own XML methods.
 */
using DevExpress.Utils.Design;
using DevExpress.Xpo;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing.Design;
using System.Linq;
using DevExpress.Data;
using DevExpress.Data.Filtering;
using DevExpress.XtraReports.Native.Definition;
using DevExpress.XtraReports.Native.Extensions;
using System.Xml.Linq;
using DevExpress.DashboardCommon.Native;
using DevExpress.DataAccess.Native.Data;

namespace DevExpress.DashboardCommon {
    public class ExtractSourceOptions {
        const string xmlExtractSource = "ExtractSource";
        const string xmlFilter = "ExtractSourceFilter";
        const string xmlDataMember = "ExtractSourceDataMember";
        const string xmlDataFields = "ExtractSourceDataFields";
        const string xmlNumberOfRows = "NumberOfRows";
        const string xmlParameters = "Parameters";
        const string xmlParameter = "Parameter";
        const string xmlDataField = "DataField";
        /// <summary>
        /// These defaults feed both the DefaultValue attributes and the comparisons in SaveToXml
        /// that skip writing an unchanged option, so changing one changes both what is persisted
        /// and what the designer treats as default.
        /// </summary>
        const string DefaultDataFields = null;
        const string DefaultFilter = null;
        const string DefaultDataMember = null;
        const IDashboardDataSource DefaultExtractSource = null;
        const int DefaultNumberOfRows = 0;
        const IEnumerable<IParameter> DefaultParameters = null;
        /// <summary>
        /// Created once and exposed without a setter, so the collection identity never changes;
        /// LoadFromXml appends into it, and the Content serialization visibility makes designers
        /// serialize its items rather than replace it.
        /// </summary>
        DashboardParameterCollection parameters = new DashboardParameterCollection();

        /// <summary>
        /// Converter and editor types are named by assembly-qualified strings, so this assembly
        /// holds no compile-time reference to the WinForms dashboard assemblies.
        /// </summary>
        [Category("General")]
        [TypeConverter("DevExpress.DashboardWin.Native.ExtractSourceOptionsDataSourceListConverter,DevExpress.Dashboard.v17.1.Win")]
        [Editor("DevExpress.DashboardWin.Native.ListSelectorEditor,DevExpress.Dashboard.v17.1.Win", typeof(UITypeEditor))]
        [DefaultValue(DefaultExtractSource)]
        [Localizable(false)]
        [Browsable(true)]
        public IDashboardDataSource DataSource { get; set; }
        [TypeConverter("DevExpress.DashboardWin.Native.ExtractSourceOptionsDataMemberListConverter,DevExpress.Dashboard.v17.1.Win")]
        [Category("General")]
        [Editor("DevExpress.DashboardWin.Native.ListSelectorEditor,DevExpress.Dashboard.v17.1.Win", typeof(UITypeEditor))]
        [DefaultValue(DefaultDataMember)]
        [Localizable(false)]
        [Browsable(true)]
        public string DataMember { get; set; }
        [Editor("DevExpress.DashboardWin.Native.ExtractFieldsSelectorEditor,DevExpress.Dashboard.v17.1.Win", typeof(UITypeEditor))]
        [TypeConverter(typeof(CollectionTypeConverter))]
        [Category("General")]
        [DevExpress.DashboardCommon.Native.DataFieldsBrowser(DataFieldsBrowserDisplayMode.Dimensions)]
        [DefaultValue(DefaultDataFields)]
        [Localizable(false)]
        [Browsable(true)]
        public string[] DataFields { get; set; }
        [Category("General")]
        [Editor("DevExpress.DashboardWin.Design.ExtractSourceOptionsFilterCriteriaEditor,DevExpress.Dashboard.v17.1.Win.Design", typeof(UITypeEditor))]
        [DefaultValue(DefaultFilter)]
        [Localizable(false)]
        [Browsable(true)]
        public string Filter { get; set; }
        [Category("General")]
        [DefaultValue(DefaultNumberOfRows)]
        [Localizable(false)]
        [Browsable(true)]
        public int RowCount { get; set; }
        [Category("General")]
        [DefaultValue(DefaultParameters)]
        [Localizable(false)]
        [Browsable(true)]
        [Editor("DevExpress.DashboardWin.Native.ExtractParametersCollectionEditor,DevExpress.Dashboard.v17.1.Win", typeof(UITypeEditor))]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public DashboardParameterCollection Parameters { get { return parameters; } }

        [EditorBrowsable(EditorBrowsableState.Never)]
        internal void LoadFromXml(XElement element) {
            // Only the first child of ExtractSource is deserialized; any further children are
            // ignored.
            var extractSourceElenment = element.Element(xmlExtractSource);
            if(extractSourceElenment != null) {
                var extractDataSourceElement = extractSourceElenment.Elements().FirstOrDefault();
                if(extractDataSourceElement != null) {
                    DataSource = ExtractDataSourceHelper.DeserializeDataSource(extractDataSourceElement);
                }
            }
            var dataMemberElenment = element.Element(xmlDataMember);
            if(dataMemberElenment != null) {
                DataMember = dataMemberElenment.Value;
            }
            var dataFilterElenment = element.Element(xmlFilter);
            if(dataFilterElenment != null) {
                Filter = dataFilterElenment.Value;
            }
            var dataFieldsElenment = element.Element(xmlDataFields);
            if(dataFieldsElenment != null) {
                var dataFields = new List<string>();
                foreach(var dataFieldElenment in dataFieldsElenment.Elements(xmlDataField)) {
                    dataFields.Add(dataFieldElenment.Value);
                }
                // An empty ExtractSourceDataFields element leaves DataFields as it was, matching
                // SaveToXml, which writes nothing for a null or empty array.
                if(dataFields.Count > 0)
                    DataFields = dataFields.ToArray();
            }
            var numberOfRowsElenment = element.Element(xmlNumberOfRows);
            if(numberOfRowsElenment != null) {
                RowCount = XmlHelper.FromString<int>(numberOfRowsElenment.Value);
            }
            var parametersElenment = element.Element(xmlParameters);
            if(parametersElenment != null) {
                var parameters = new List<DashboardParameter>();
                foreach(var parameterElenment in parametersElenment.Elements(xmlParameter)) {
                    var parameterObject = new DashboardParameter();
                    parameterObject.LoadFromXml(parameterElenment);
                    parameters.Add(parameterObject);
                }
                // Loaded parameters are appended to the existing collection, not swapped in, so
                // whatever it already holds stays.
                Parameters.AddRange(parameters);
            }
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        internal void SaveToXml(XElement dataSourceElement) {
            // string.Equals against a null default writes any non-null value, including an empty
            // string, which loads back as an empty string because XElement.Value of an empty
            // element is "".
            if(! string.Equals(DataMember, DefaultDataMember)) {
                dataSourceElement.Add(new XElement(xmlDataMember, DataMember));
            }
            if(! string.Equals(Filter, DefaultFilter)) {
                dataSourceElement.Add(new XElement(xmlFilter, Filter));
            }
            // The data source is wrapped in an ExtractSource element whose first child LoadFromXml
            // reads back.
            if(! object.Equals(DataSource, DefaultExtractSource)) {
                var extractSourceElement = new XElement(xmlExtractSource);
                extractSourceElement.Add(ExtractDataSourceHelper.SerializeDataSource(DataSource));
                dataSourceElement.Add(extractSourceElement);
            }
            // The null comparison short-circuits, so Length is never read on a null array, and an
            // empty array writes nothing, just as a null one does.
            if(!object.Equals(DataFields, DefaultDataFields) && DataFields.Length > 0) {
                var dataFieldsElenment = new XElement(xmlDataFields);
                dataSourceElement.Add(dataFieldsElenment);
                foreach(var dataField in DataFields) {
                    dataFieldsElenment.Add(new XElement(xmlDataField, dataField));
                }
            }
            // object.Equals compares the boxed values: RowCount 0 writes nothing, while RowCount
            // 100 writes a NumberOfRows element with text 100.
            if(!object.Equals(RowCount, DefaultNumberOfRows)) {
                dataSourceElement.Add(new XElement(xmlNumberOfRows, RowCount));
            }
            // Parameters is never null, so this always adds a Parameters element, empty when the
            // collection has no items.
            if(!object.Equals(Parameters, DefaultParameters)) {
                var parametersElement = new XElement(xmlParameters);
                dataSourceElement.Add(parametersElement);
                foreach (IParameter parameter in Parameters) {
                    // Only DashboardParameter items have SaveToXml; any other IParameter in the
                    // collection is left out of the output.
                    DashboardParameter asDashboardParameter = parameter as DashboardParameter;
                    if (asDashboardParameter != null) {
                        var parameterElement = new XElement(xmlParameter);
                        asDashboardParameter.SaveToXml(parameterElement);
                        parametersElement.Add(parameterElement);
                    }
                }
            }
        }
    }
}
