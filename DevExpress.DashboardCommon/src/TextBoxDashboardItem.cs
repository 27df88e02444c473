/*
 * Holds a text box's rich-text content in a DocumentModel and caches its RTF string in innerRtf,
 * alongside a collection of measures bound as the item's values. Setting Rtf, Text or InnerRtf
 * imports the content into the model and updates the cached string, raising a ClientData change
 * only when that string actually differs. CreateViewModel Base64-encodes the RTF and renders HTML
 * through a short-lived document server. In that HTML, document variables become placeholder
 * tokens, links with data: or javascript: targets are emptied, and automatically coloured text
 * gets white or black. The measures feed the data query and metadata and are serialized as
 * Values/Value elements, while the RTF is stored in a Text element.
 */
using System;
using System.Collections.Generic;
using DevExpress.XtraRichEdit.Model;
using DevExpress.DashboardCommon.Native;
using DevExpress.DashboardCommon.ViewModel;
using DevExpress.DashboardCommon.Localization;
using DevExpress.DashboardCommon.DataProcessing;
using DevExpress.DataProcessing;
using System.Linq;
using System.ComponentModel;
using System.Drawing.Design;
using System.Drawing;
using DevExpress.XtraRichEdit;
using DevExpress.XtraRichEdit.Utils;


using System.Xml.Linq;
using DevExpress.Xpo;
using DevExpress.DataAccess.ObjectBinding;
using DevExpress.XtraPrinting.Export.Rtf;

namespace DevExpress.DashboardCommon {
	[DashboardItemType("TEXT")]
	public class TextBoxDashboardItem : DataDashboardItem {
		/// <summary>
		/// Written before each document variable's name in the rendered HTML, so a variable "Sales"
		/// becomes this string followed by "(Sales)".
		/// </summary>
		internal static string ValuePlaceholderGuid = "02539CA4-7628-4F5D-9940-ED09C7EE7414";
		const string xmlValues = "Values";
		const string xmlValue = "Value";
		const string xmlText = "Text";
		readonly DocumentModel documentModel;
		readonly MeasureCollection values = new MeasureCollection();
		/// <summary>
		/// Null while the item has default empty content; the Rtf getter then falls back to RTF
		/// produced from the document model.
		/// </summary>
		string innerRtf;

		[
		DevExpressDashboardCoreLocalizedDescription("TextBoxDashboardItemRtf"),
		Editor("DevExpress.DashboardWin.Design.RtfEditor,DevExpress.Dashboard.v17.1.Win.Design", typeof(UITypeEditor)),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		TypeConverter("DevExpress.DashboardWin.Design.RtfTypeConverter,DevExpress.Dashboard.v17.1.Win.Design"),
		Category("Data")
		]
		public string Rtf {
			get {
				return innerRtf ?? GetDocumentRtf();
			}
			set {
				// An empty value resets the item only when content has been set; otherwise nothing
				// happens and no change is raised.
				if(string.IsNullOrEmpty(value)) {
					if(!string.IsNullOrEmpty(innerRtf)) {
						SetDefault();
					}
				}else {
					// Real RTF is imported into the model and stored verbatim, while any other
					// string is treated as plain text, whose stored form is RTF regenerated from
					// the model.
					if(RtfTags.IsRtfContent(value)) {

						DevExpress.XtraPrinting.Native.RichText.XtraRichTextEditHelper.ImportRtfTextToDocManager(value, documentModel);
						SetInnerRtf(value);
					}else {
						SetText(value);
					}
				}
			}
		}
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		DevExpressDashboardCoreLocalizedDescription("TextBoxDashboardItemText"),
		Category("Data")
		]
		public string Text {
			get {
				return DevExpress.XtraPrinting.Native.RichText.XtraRichTextEditHelper.GetTextFromDocManager(documentModel);
			}
			set {
				if(string.IsNullOrEmpty(value)) {
					if(!string.IsNullOrEmpty(innerRtf)) {
						SetDefault();
					}
				}else {
					// Unlike Rtf, this setter always treats the value as plain text, even when it
					// looks like RTF.
					SetText(value);
				}
			}
		}
		[
		DefaultValue(null),
		Localizable(true),
		Browsable(false),
		EditorBrowsable(EditorBrowsableState.Never)
		]
		public string InnerRtf {
			get { return innerRtf; }
			// Routes through Rtf, so loaded strings get the same RTF or plain-text detection.
			set { Rtf = value; }
		}
		[
		Editor("DevExpress.DashboardWin.Design.NotifyingCollectionEditor,DevExpress.Dashboard.v17.1.Win.Design", typeof(UITypeEditor)),
		DevExpressDashboardCoreLocalizedDescription("TextBoxDashboardItemValues"),
		Category("Data"),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public MeasureCollection Values {
			get { return values; }
		}
		[
		Category("Interactivity"),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		DevExpressDashboardCoreLocalizedDescription("TextBoxDashboardItemInteractivityOptions"),
		TypeConverter("DevExpress.DashboardWin.Design.DisplayNameObjectConverter,DevExpress.Dashboard.v17.1.Win.Design")
		]
		public FilterableDashboardItemInteractivityOptions InteractivityOptions {
			get { return InteractivityOptionsBase; }
		}
		protected internal override bool HasDataItems {
			get {
				return base.HasDataItems || values.Count > 0;
			}
		}
		protected internal override string CaptionPrefix {
			get { return DashboardLocalizer.GetString(DashboardStringId.DefaultNameTextBoxItem); }
		}
		internal DocumentModel DocumentModel { get { return documentModel; } }
		protected override IEnumerable<DataDashboardItemDescription> ItemDescriptions {
			get {
				yield return new DataDashboardItemDescription(DashboardLocalizer.GetString(DashboardStringId.DescriptionValues),
					DashboardLocalizer.GetString(DashboardStringId.DescriptionItemValue), ItemKind.Measure, values);
			}
		}
		public TextBoxDashboardItem() {
			documentModel = new DocumentModel(DevExpress.XtraRichEdit.Internal.RichEditDocumentFormatsDependecies.CreateDocumentFormatsDependecies());
			documentModel.BehaviorOptions.DocumentPropertiesAutoUpdate = false;
			// Adding or removing a measure in Values is reported as a data-item change of this
			// item.
			values.CollectionChanged += (sender, e) => OnDataItemsChanged(e.AddedItems, e.RemovedItems);
		}
		void ImportPlainText(string text) {
			DevExpress.XtraRichEdit.Utils.TextManipulatorHelper.SetText(documentModel.MainPieceTable, text);
		}
		void SetDefault() {
			ImportPlainText(string.Empty);
			SetInnerRtf(null);
		}
		string GetDocumentRtf() {
			return DevExpress.XtraPrinting.Native.RichText.XtraRichTextEditHelper.GetRtfFromDocManager(documentModel);
		}
		void SetInnerRtf(string newRtf) {
			// Guards against raising a ClientData change when the same string is assigned again.
			if(newRtf != innerRtf) {
				innerRtf = newRtf;
				OnChanged(ChangeReason.ClientData);
			}
		}
		void SetText(string text) {
			ImportPlainText(text);
			// Importing must come first so that GetDocumentRtf reflects the new text.
			SetInnerRtf(GetDocumentRtf());
		}
		protected internal override DashboardItemViewModel CreateViewModel() {
			TextBoxDashboardItemViewModel viewModel = new TextBoxDashboardItemViewModel(this);
			string rtf = Rtf;
			if(!string.IsNullOrEmpty(rtf)) {
				// ASCIIEncoding turns every non-ASCII character into '?', so the Base64 payload
				// matches the RTF only for its ASCII characters.
				var encoding = new System.Text.ASCIIEncoding();
				viewModel.Base64Rtf = Convert.ToBase64String(encoding.GetBytes(rtf));
			}
			// A fresh server is created for each call and disposed once the HTML has been read;
			// its handlers change only this rendering, not the item's own model.
			var server = new DevExpress.XtraRichEdit.Internal.InternalRichEditDocumentServer(DevExpress.XtraRichEdit.Internal.RichEditDocumentFormatsDependecies.CreateDocumentFormatsDependecies());
			server.CalculateDocumentVariable += Server_CalculateDocumentVariable;
			server.ReplaceService<DevExpress.XtraRichEdit.Services.IHyperlinkUriProviderService>(new DashboardHyperlinkUriProviderService());
			// The light colour (white) is used on dark backgrounds and the dark colour (black) on
			// light ones.
			server.AddService(typeof(DevExpress.XtraRichEdit.Export.Html.NativeServices.IHtmlAutoColorTextService), new CustomHtmlAutoColorTextService(DevExpress.Utils.DXColor.White, DevExpress.Utils.DXColor.Black));
			server.Document.RtfText = rtf;
			viewModel.Html = server.HtmlText;
			server.Dispose();
			return viewModel;
		}
		internal override bool IsCalculationSupported() { return false; }
		protected override void ConfigureDashboardItemDataDescription(DashboardItemDataDescription description) {
			base.ConfigureDashboardItemDataDescription(description);
			Values.ForEach((value) => description.AddMeasure(value));
		}
		internal override void AssignDashboardItemDataDescriptionCore(DashboardItemDataDescription description) {
			base.AssignDashboardItemDataDescriptionCore(description);
			// Maps another item's description onto a text box: every dimension it carries is kept
			// as a hidden dimension, its tooltip measures become hidden measures, and its main
			// measures become Values.
			AssignDimension(description.Latitude, HiddenDimensions);
			AssignDimension(description.Longitude, HiddenDimensions);
			HiddenDimensions.AddRange(description.MainDimensions);
			HiddenDimensions.AddRange(description.AdditionalDimensions);
			AssignDimension(description.SparklineArgument, HiddenDimensions);
			HiddenDimensions.AddRange(description.TooltipDimensions);
			AssignDimension(description.ImageDimension, HiddenDimensions);
			HiddenMeasures.AddRange(description.TooltipMeasures);
			description.Measures.ForEach((measure) => AssignMeasure(measure, Values));
		}
		protected internal override void SaveToXml(XElement element) {
			base.SaveToXml(element);
			// Default content writes no Text element at all, while Values are always saved.
			if(!String.IsNullOrEmpty(innerRtf)) {
				var descriptionXml = new XElement(xmlText);
				descriptionXml.Value = innerRtf;
				element.Add(descriptionXml);
			}
			values.SaveToXml(element, xmlValues, xmlValue);
		}
		protected internal override void LoadFromXmlInternal(XElement element) {
			base.LoadFromXmlInternal(element);
			values.LoadFromXml(element, xmlValues, xmlValue);
			XElement description = element.Element(xmlText);
			if(description != null) {
				// Assigning through InnerRtf goes through the Rtf setter, so both stored RTF and
				// plain text are detected and imported.
				InnerRtf = ConvertNewlineChars(description.Value);
			} else if(!String.IsNullOrEmpty(element.Value)) {
				InnerRtf = ConvertNewlineChars(element.Value);
			}
		}
		string ConvertNewlineChars(string str) {
			// Normalizing to "\n" first keeps existing pairs from doubling, e.g. "a\r\nb\nc"
			// becomes "a\nb\nc" and then "a\r\nb\r\nc".
			return str.Replace("\r\n", "\n").Replace("\n", "\r\n");
		}
		protected override void OnEndLoading() {
			base.OnEndLoading();
			// Measures read from XML are resolved against the item's data item repository only
			// once loading ends.
			values.OnEndLoading(DataItemRepository, this);
		}
		protected override FilterableDashboardItemInteractivityOptions CreateInteractivityOptions() {
			return new FilterableDashboardItemInteractivityOptions(false);
		}
		protected override IEnumerable<Measure> GetQueryVisibleMeasures() {
			return values;
		}
		protected override void CreateDataQueryInternal(SliceDataQueryBuilder queryBuilder) {
			// The query has no dimensions on the slice or on either axis; only the value measures
			// are requested.
			queryBuilder.AddSlice(new List<Dimension>(), values);
			queryBuilder.SetAxes(new List<Dimension>(), new Dimension[] { });
		}
		protected override void GetMetadataInternal(MetadataBuilder builder) {
			base.GetMetadataInternal(builder);
			foreach(Measure measure in values) {
				builder.AddMeasure(measure);
			}
		}
		protected override SummaryTypeInfo GetSummaryTypeInfo(Measure measure) {
			// Measures in Values get the Text summary type info, and any other measure defers to
			// the base class.
			if(values.Contains(measure))
				return SummaryTypeInfo.Text;
			return base.GetSummaryTypeInfo(measure);
		}
		void Server_CalculateDocumentVariable(object sender, CalculateDocumentVariableEventArgs e) {
			// Setting Handled makes the server use this placeholder instead of evaluating the
			// variable.
			e.Value = string.Format("{0}({1})", ValuePlaceholderGuid, e.VariableName);
			e.Handled = true;
		}
	}

	/// <summary>
	/// Blanks the URI of any link whose target starts, ignoring case and surrounding whitespace,
	/// with "data:" or "javascript:", e.g. " JavaScript : x"; all other links use the base
	/// provider.
	/// </summary>
	class DashboardHyperlinkUriProviderService : DevExpress.XtraRichEdit.Services.Implementation.HyperlinkUriProviderService {
		public override string GetUri(HyperlinkInfo hyperlinkInfo) {
			var javaScriptRegex = new System.Text.RegularExpressions.Regex(@"^\s*(data|javascript)\s*:\s*", System.Text.RegularExpressions.RegexOptions.IgnoreCase | System.Text.RegularExpressions.RegexOptions.CultureInvariant);
			if(javaScriptRegex.IsMatch(hyperlinkInfo.NavigateUri)) {
				return string.Empty;
			}
			return base.GetUri(hyperlinkInfo);
		}
	}
	/// <summary>
	/// Chooses the HTML colour for automatically coloured text: Color.Empty when there is no
	/// background colour, otherwise the light colour on dark backgrounds and the dark colour on
	/// light ones.
	/// </summary>
	class CustomHtmlAutoColorTextService : DevExpress.XtraRichEdit.Export.Html.NativeServices.IHtmlAutoColorTextService {
		readonly Color darkTextColor;
		readonly Color lightTextColor;
		/// <summary>
		/// CSS class the HTML export applies to text that uses the automatic colour.
		/// </summary>
		public string AutoColorTextClassName { get { return "dx-dashboard-textbox-color-text-auto"; } }
		public CustomHtmlAutoColorTextService(Color lightTextColor, Color darkTextColor) {
			this.darkTextColor = darkTextColor;
			this.lightTextColor = lightTextColor;
		}
		public Color GetActualTextColor(Color backColor, bool isDarkColor) {
			if(DevExpress.Utils.DXColor.IsEmpty(backColor))
				return Color.Empty;
			return isDarkColor ? lightTextColor : darkTextColor;
		}
	}
}
