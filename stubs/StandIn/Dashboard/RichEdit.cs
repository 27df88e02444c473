// Stand-in for the rich-text pieces the dashboard part uses (DevExpress.XtraRichEdit, XtraPrinting's RTF helpers):
// a document model that keeps the text, a small RTF reader and writer, and a plain RTF-to-HTML document server
// with its document-variable, hyperlink and automatic-colour hooks.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Net;
using System.Text;
using DevExpress.XtraRichEdit.Model;

namespace DevExpress.XtraRichEdit.Model {
	/// <summary>
	/// The document classes here keep plain text only, unlike the library's document model, which
	/// also keeps formatting; the RTF-to-HTML server reads the RTF itself with a small parser.
	/// </summary>
	public class DocumentBehaviorOptions {
		public bool DocumentPropertiesAutoUpdate { get; set; } = true;
	}
	public class PieceTable {
		public string Text { get; set; } = string.Empty;
	}
	public class DocumentModel {
		/// <summary>
		/// The formats argument is ignored in this stub.
		/// </summary>
		public DocumentModel(DevExpress.XtraRichEdit.Internal.DocumentFormatsDependecies formats) { }
		public DocumentBehaviorOptions BehaviorOptions { get; } = new DocumentBehaviorOptions();
		public PieceTable MainPieceTable { get; } = new PieceTable();
	}
	public class HyperlinkInfo {
		public string NavigateUri { get; set; }
	}

	// A piece of a document: text with its background and whether its colour is automatic, a paragraph
	// break, or a field (Instruction set, Text holding its result).
	class RtfRun {
		public string Text = string.Empty;
		public string Instruction;
		public Color Back;
		public bool AutoColor;
		public bool IsBreak { get { return Instruction == null && Text == "\r\n"; } }
	}
	static class Rtf {
		class State {
			public bool Skip, ColorTable, FieldResult;
			public int Fore, Back;
			public StringBuilder Instruction;
			public RtfRun Field;
			public State Copy() { return (State)MemberwiseClone(); }
		}
		public static List<RtfRun> Parse(string rtf) {
			var runs = new List<RtfRun>();
			var colors = new List<Color>();
			var stack = new Stack<State>();
			var state = new State();
			int red = 0, green = 0, blue = 0;
			bool colorSet = false;
			Action<string> emit = text => {
				if(state.Skip)
					return;
				if(state.ColorTable) {
					if(text == ";") {
						colors.Add(colorSet ? Color.FromArgb(red, green, blue) : Color.Empty);
						red = green = blue = 0;
						colorSet = false;
					}
				} else if(state.Instruction != null)
					state.Instruction.Append(text);
				else if(state.FieldResult && state.Field != null)
					state.Field.Text += text;
				else {
					Color back = state.Back > 0 && state.Back < colors.Count ? colors[state.Back] : Color.Empty;
					bool auto = state.Fore <= 0 || state.Fore >= colors.Count || colors[state.Fore].IsEmpty;
					RtfRun last = runs.LastOrDefault();
					if(text != "\r\n" && last != null && last.Instruction == null && !last.IsBreak && last.Back == back && last.AutoColor == auto)
						last.Text += text;
					else
						runs.Add(new RtfRun { Text = text, Back = back, AutoColor = auto });
				}
			};
			for(int i = 0; i < rtf.Length; i++) {
				char c = rtf[i];
				if(c == '{') {
					stack.Push(state);
					state = state.Copy();
				} else if(c == '}') {
					if(stack.Count == 0)
						break;
					State closed = state;
					state = stack.Pop();
					if(closed.Instruction != null && state.Instruction == null) {
						state.Field = new RtfRun { Instruction = closed.Instruction.ToString().Trim() };
						runs.Add(state.Field);
					}
				} else if(c == '\\' && i + 1 < rtf.Length) {
					char next = rtf[++i];
					if(char.IsLetter(next)) {
						int start = i;
						while(i < rtf.Length && char.IsLetter(rtf[i]))
							i++;
						string word = rtf.Substring(start, i - start);
						int numberStart = i;
						if(i < rtf.Length && rtf[i] == '-')
							i++;
						while(i < rtf.Length && char.IsDigit(rtf[i]))
							i++;
						int parameter = i > numberStart ? int.Parse(rtf.Substring(numberStart, i - numberStart)) : -1;
						if(i >= rtf.Length || rtf[i] != ' ')
							i--;
						switch(word) {
							case "par": case "line": emit("\r\n"); break;
							case "tab": emit("\t"); break;
							case "u":
								emit(((char)(short)parameter).ToString());
								if(i + 1 < rtf.Length)
									i += rtf[i + 1] == '\\' && i + 2 < rtf.Length && rtf[i + 2] == '\'' ? 4 : 1;
								break;
							case "fonttbl": case "stylesheet": case "info": case "pict": case "header": case "footer": state.Skip = true; break;
							case "colortbl": state.ColorTable = true; break;
							case "red": red = parameter; colorSet = true; break;
							case "green": green = parameter; colorSet = true; break;
							case "blue": blue = parameter; colorSet = true; break;
							case "cf": state.Fore = parameter; break;
							case "highlight": case "cb": case "chcbpat": state.Back = parameter; break;
							case "plain": state.Fore = state.Back = 0; break;
							case "fldinst": state.Skip = false; state.Instruction = new StringBuilder(); break;
							case "fldrslt": state.FieldResult = true; break;
						}
					} else if(next == '\'' && i + 2 < rtf.Length) {
						emit(((char)Convert.ToInt32(rtf.Substring(i + 1, 2), 16)).ToString());
						i += 2;
					} else if(next == '*')
						state.Skip = true;
					else if(next == '~')
						emit("\u00A0");
					else if(next == '\r' || next == '\n')
						emit("\r\n");
					else if(next == '\\' || next == '{' || next == '}')
						emit(next.ToString());
				} else if(c != '\r' && c != '\n')
					emit(c.ToString());
			}
			return runs;
		}
		public static string ToText(string rtf) {
			string text = string.Concat(Parse(rtf).Select(run => run.Text));
			return text.EndsWith("\r\n") ? text.Substring(0, text.Length - 2) : text;
		}
		// Plain text as a minimal RTF document: one \par per line break, special characters escaped.
		public static string FromText(string text) {
			var rtf = new StringBuilder(@"{\rtf1\ansi ");
			foreach(char c in text.Replace("\r\n", "\n").Replace('\r', '\n')) {
				if(c == '\n')
					rtf.Append(@"\par ");
				else if(c == '\t')
					rtf.Append(@"\tab ");
				else if(c == '\\' || c == '{' || c == '}')
					rtf.Append('\\').Append(c);
				else if(c > 127)
					rtf.Append(@"\u").Append((short)c).Append('?');
				else
					rtf.Append(c);
			}
			return rtf.Append('}').ToString();
		}
	}
}

namespace DevExpress.XtraRichEdit {
	public class CalculateDocumentVariableEventArgs : EventArgs {
		public string VariableName { get; private set; }
		public object Value { get; set; }
		public bool Handled { get; set; }
		public CalculateDocumentVariableEventArgs(string variableName) { VariableName = variableName; }
	}
}
namespace DevExpress.XtraRichEdit.Utils {
	public static class TextManipulatorHelper {
		public static void SetText(PieceTable pieceTable, string text) { pieceTable.Text = text ?? string.Empty; }
	}
}
namespace DevExpress.XtraRichEdit.Services {
	public interface IHyperlinkUriProviderService {
		string GetUri(HyperlinkInfo hyperlinkInfo);
	}
}
namespace DevExpress.XtraRichEdit.Services.Implementation {
	public class HyperlinkUriProviderService : IHyperlinkUriProviderService {
		public virtual string GetUri(HyperlinkInfo hyperlinkInfo) { return hyperlinkInfo.NavigateUri; }
	}
}
namespace DevExpress.XtraRichEdit.Export.Html.NativeServices {
	// Decides the colour of text whose colour is automatic, from the background behind it.
	public interface IHtmlAutoColorTextService {
		string AutoColorTextClassName { get; }
		Color GetActualTextColor(Color backColor, bool isDarkColor);
	}
}
namespace DevExpress.XtraRichEdit.API.Native {
	public class Document {
		public string RtfText { get; set; }
	}
}
namespace DevExpress.XtraRichEdit.Internal {
	public class DocumentFormatsDependecies { }
	public static class RichEditDocumentFormatsDependecies {
		public static DocumentFormatsDependecies CreateDocumentFormatsDependecies() { return new DocumentFormatsDependecies(); }
	}
	// Holds a document given as RTF and gives it back as HTML: a <p> per paragraph, DOCVARIABLE fields through
	// CalculateDocumentVariable, HYPERLINK fields as links through the URI service, and text of automatic
	// colour in a span of the auto-colour service's class and colour. Dispose drops its handlers and services.
	public class InternalRichEditDocumentServer : IDisposable {
		readonly Dictionary<Type, object> services = new Dictionary<Type, object>();
		public InternalRichEditDocumentServer(DocumentFormatsDependecies formats) {
			services[typeof(Services.IHyperlinkUriProviderService)] = new Services.Implementation.HyperlinkUriProviderService();
		}
		public event EventHandler<CalculateDocumentVariableEventArgs> CalculateDocumentVariable;
		public API.Native.Document Document { get; } = new API.Native.Document();
		public void AddService(Type serviceType, object service) { services[serviceType] = service; }
		public void Dispose() { CalculateDocumentVariable = null; services.Clear(); }
		public void ReplaceService<T>(T service) where T : class { services[typeof(T)] = service; }
		T GetService<T>() where T : class { object service; return services.TryGetValue(typeof(T), out service) ? (T)service : null; }
		/// <summary>
		/// Gives only paragraph elements, with no html, head or style sheet, unlike the library's
		/// HtmlText, which exports a whole HTML document; RTF that the parser here does not handle,
		/// such as tables and pictures, is cut down to its text or dropped.
		/// </summary>
		public string HtmlText {
			get {
				var html = new StringBuilder("<p>");
				var autoColor = GetService<Export.Html.NativeServices.IHtmlAutoColorTextService>();
				foreach(RtfRun run in Rtf.Parse(Document.RtfText ?? string.Empty)) {
					if(run.IsBreak)
						html.Append("</p><p>");
					else if(run.Instruction != null)
						html.Append(FieldToHtml(run));
					else if(run.AutoColor && autoColor != null) {
						Color color = autoColor.GetActualTextColor(run.Back, IsDark(run.Back));
						string style = color.IsEmpty ? "" : string.Format(" style=\"color:#{0:X2}{1:X2}{2:X2}\"", color.R, color.G, color.B);
						html.AppendFormat("<span class=\"{0}\"{1}>{2}</span>", autoColor.AutoColorTextClassName, style, Encode(run.Text));
					} else
						html.Append(Encode(run.Text));
				}
				return html.Append("</p>").ToString();
			}
		}
		static bool IsDark(Color color) {
			return !color.IsEmpty && color.R * 299 + color.G * 587 + color.B * 114 < 128000;
		}
		static string Encode(string text) { return WebUtility.HtmlEncode(text); }
		string FieldToHtml(RtfRun field) {
			string instruction = field.Instruction;
			int space = instruction.IndexOf(' ');
			string code = (space < 0 ? instruction : instruction.Substring(0, space)).ToUpperInvariant();
			string argument = space < 0 ? string.Empty : instruction.Substring(space + 1).Trim();
			if(argument.StartsWith("\"")) {
				int end = argument.IndexOf('"', 1);
				argument = end < 0 ? argument.Substring(1) : argument.Substring(1, end - 1);
			} else if(argument.IndexOf(' ') >= 0)
				argument = argument.Substring(0, argument.IndexOf(' '));
			if(code == "DOCVARIABLE") {
				var e = new CalculateDocumentVariableEventArgs(argument);
				CalculateDocumentVariable?.Invoke(this, e);
				return Encode(e.Handled ? Convert.ToString(e.Value) : field.Text);
			}
			if(code == "HYPERLINK") {
				string uri = GetService<Services.IHyperlinkUriProviderService>().GetUri(new HyperlinkInfo { NavigateUri = argument });
				return string.Format("<a href=\"{0}\">{1}</a>", Encode(uri), Encode(field.Text));
			}
			return Encode(field.Text);
		}
	}
}
namespace DevExpress.XtraPrinting.Export.Rtf {
	public static class RtfTags {
		// RTF is told from plain text by its header.
		public static bool IsRtfContent(string text) {
			return text != null && text.TrimStart().StartsWith(@"{\rtf", StringComparison.Ordinal);
		}
	}
}
namespace DevExpress.XtraPrinting.Native.RichText {
	public static class XtraRichTextEditHelper {
		/// <summary>
		/// Keeps only the text that the parser here reads from the RTF, unlike the library, which
		/// imports formatting, fields and pictures too, so GetRtfFromDocManager gives back RTF
		/// without the formatting that came in.
		/// </summary>
		public static void ImportRtfTextToDocManager(string rtf, DocumentModel documentModel) {
			documentModel.MainPieceTable.Text = Rtf.ToText(rtf);
		}
		public static string GetTextFromDocManager(DocumentModel documentModel) {
			return documentModel.MainPieceTable.Text;
		}
		public static string GetRtfFromDocManager(DocumentModel documentModel) {
			return Rtf.FromText(documentModel.MainPieceTable.Text);
		}
	}
}
