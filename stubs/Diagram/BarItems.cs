// Stand-in for the diagram bar items that the part's menus build but do not define: each runs the command of its id.
namespace DevExpress.XtraDiagram.Bars {
	// Command ids: each public static field names a command (see XtraDiagramCommand.ConvertIdToCommandString).
	public struct DiagramCommandId {
		readonly int value;
		DiagramCommandId(int value) { this.value = value; }
		public override bool Equals(object obj) { return obj is DiagramCommandId && ((DiagramCommandId)obj).value == value; }
		public override int GetHashCode() { return value; }
		public static readonly DiagramCommandId AutoSize = new DiagramCommandId(1);
		public static readonly DiagramCommandId AutoSize_AutoSize = new DiagramCommandId(2);
		public static readonly DiagramCommandId AutoSize_Fill = new DiagramCommandId(3);
		public static readonly DiagramCommandId AutoSize_None = new DiagramCommandId(4);
		public static readonly DiagramCommandId BackgroundColor = new DiagramCommandId(5);
		public static readonly DiagramCommandId BringForward = new DiagramCommandId(6);
		public static readonly DiagramCommandId BringToFront = new DiagramCommandId(7);
		public static readonly DiagramCommandId ChangeConnectorType = new DiagramCommandId(8);
		public static readonly DiagramCommandId ChangeConnectorType_Curved = new DiagramCommandId(9);
		public static readonly DiagramCommandId ChangeConnectorType_RightAngle = new DiagramCommandId(10);
		public static readonly DiagramCommandId ChangeConnectorType_Straight = new DiagramCommandId(11);
		public static readonly DiagramCommandId CircularLayout = new DiagramCommandId(12);
		public static readonly DiagramCommandId ContainerHeaderPadding = new DiagramCommandId(13);
		public static readonly DiagramCommandId ContainerHeaderPadding_P0 = new DiagramCommandId(14);
		public static readonly DiagramCommandId ContainerHeaderPadding_P12 = new DiagramCommandId(15);
		public static readonly DiagramCommandId ContainerHeaderPadding_P16 = new DiagramCommandId(16);
		public static readonly DiagramCommandId ContainerHeaderPadding_P24 = new DiagramCommandId(17);
		public static readonly DiagramCommandId ContainerHeaderPadding_P32 = new DiagramCommandId(18);
		public static readonly DiagramCommandId ContainerHeaderPadding_P4 = new DiagramCommandId(19);
		public static readonly DiagramCommandId ContainerHeaderPadding_P8 = new DiagramCommandId(20);
		public static readonly DiagramCommandId ContainerPadding = new DiagramCommandId(21);
		public static readonly DiagramCommandId ContainerPadding_P0 = new DiagramCommandId(22);
		public static readonly DiagramCommandId ContainerPadding_P12 = new DiagramCommandId(23);
		public static readonly DiagramCommandId ContainerPadding_P16 = new DiagramCommandId(24);
		public static readonly DiagramCommandId ContainerPadding_P24 = new DiagramCommandId(25);
		public static readonly DiagramCommandId ContainerPadding_P32 = new DiagramCommandId(26);
		public static readonly DiagramCommandId ContainerPadding_P4 = new DiagramCommandId(27);
		public static readonly DiagramCommandId ContainerPadding_P8 = new DiagramCommandId(28);
		public static readonly DiagramCommandId ContainerStyles = new DiagramCommandId(29);
		public static readonly DiagramCommandId ContainerToolsPageCategory = new DiagramCommandId(30);
		public static readonly DiagramCommandId DecreaseFontSize = new DiagramCommandId(31);
		public static readonly DiagramCommandId ExportAs = new DiagramCommandId(32);
		public static readonly DiagramCommandId ExportDiagram_BMP = new DiagramCommandId(33);
		public static readonly DiagramCommandId ExportDiagram_GIF = new DiagramCommandId(34);
		public static readonly DiagramCommandId ExportDiagram_JPEG = new DiagramCommandId(35);
		public static readonly DiagramCommandId ExportDiagram_PNG = new DiagramCommandId(36);
		public static readonly DiagramCommandId FitToDrawing = new DiagramCommandId(37);
		public static readonly DiagramCommandId FitToPage = new DiagramCommandId(38);
		public static readonly DiagramCommandId FitToWidth = new DiagramCommandId(39);
		public static readonly DiagramCommandId FlipImage_Horizontal = new DiagramCommandId(40);
		public static readonly DiagramCommandId FlipImage_Vertical = new DiagramCommandId(41);
		public static readonly DiagramCommandId FontFamily = new DiagramCommandId(42);
		public static readonly DiagramCommandId FontSize = new DiagramCommandId(43);
		public static readonly DiagramCommandId ForegroundColor = new DiagramCommandId(44);
		public static readonly DiagramCommandId ImageToolsBringToFrontContainer = new DiagramCommandId(45);
		public static readonly DiagramCommandId ImageToolsPageCategory = new DiagramCommandId(46);
		public static readonly DiagramCommandId ImageToolsRotate = new DiagramCommandId(47);
		public static readonly DiagramCommandId ImageToolsSendToBackContainer = new DiagramCommandId(48);
		public static readonly DiagramCommandId ImageToolsSetImageScale = new DiagramCommandId(49);
		public static readonly DiagramCommandId ImageToolsSetImageScale_0_25 = new DiagramCommandId(50);
		public static readonly DiagramCommandId ImageToolsSetImageScale_0_5 = new DiagramCommandId(51);
		public static readonly DiagramCommandId ImageToolsSetImageScale_0_75 = new DiagramCommandId(52);
		public static readonly DiagramCommandId ImageToolsSetImageScale_1 = new DiagramCommandId(53);
		public static readonly DiagramCommandId ImageToolsSetImageScale_1_5 = new DiagramCommandId(54);
		public static readonly DiagramCommandId ImageToolsSetImageScale_2 = new DiagramCommandId(55);
		public static readonly DiagramCommandId ImageToolsSetImageScale_4 = new DiagramCommandId(56);
		public static readonly DiagramCommandId ImageToolsStretchMode = new DiagramCommandId(57);
		public static readonly DiagramCommandId IncreaseFontSize = new DiagramCommandId(58);
		public static readonly DiagramCommandId InsertContainer = new DiagramCommandId(59);
		public static readonly DiagramCommandId InsertImage = new DiagramCommandId(60);
		public static readonly DiagramCommandId LoadImage = new DiagramCommandId(61);
		public static readonly DiagramCommandId NewFile = new DiagramCommandId(62);
		public static readonly DiagramCommandId OpenFile = new DiagramCommandId(63);
		public static readonly DiagramCommandId PageOrientation = new DiagramCommandId(64);
		public static readonly DiagramCommandId PageOrientation_Horizontal = new DiagramCommandId(65);
		public static readonly DiagramCommandId PageOrientation_Vertical = new DiagramCommandId(66);
		public static readonly DiagramCommandId PageSize = new DiagramCommandId(67);
		public static readonly DiagramCommandId PageSize_A3 = new DiagramCommandId(68);
		public static readonly DiagramCommandId PageSize_A4 = new DiagramCommandId(69);
		public static readonly DiagramCommandId PageSize_A5 = new DiagramCommandId(70);
		public static readonly DiagramCommandId PageSize_B4 = new DiagramCommandId(71);
		public static readonly DiagramCommandId PageSize_B5 = new DiagramCommandId(72);
		public static readonly DiagramCommandId PageSize_Executive = new DiagramCommandId(73);
		public static readonly DiagramCommandId PageSize_Legal = new DiagramCommandId(74);
		public static readonly DiagramCommandId PageSize_Letter = new DiagramCommandId(75);
		public static readonly DiagramCommandId PageSize_Statement = new DiagramCommandId(76);
		public static readonly DiagramCommandId PageSize_Tabloid = new DiagramCommandId(77);
		public static readonly DiagramCommandId Panes = new DiagramCommandId(78);
		public static readonly DiagramCommandId Print = new DiagramCommandId(79);
		public static readonly DiagramCommandId PrintMenu = new DiagramCommandId(80);
		public static readonly DiagramCommandId PropertiesPanel = new DiagramCommandId(81);
		public static readonly DiagramCommandId QuickPrint = new DiagramCommandId(82);
		public static readonly DiagramCommandId ReLayout = new DiagramCommandId(83);
		public static readonly DiagramCommandId ReLayoutParts = new DiagramCommandId(84);
		public static readonly DiagramCommandId Redo = new DiagramCommandId(85);
		public static readonly DiagramCommandId ResetSelectedImages = new DiagramCommandId(86);
		public static readonly DiagramCommandId Rotate_Left90 = new DiagramCommandId(87);
		public static readonly DiagramCommandId Rotate_Right90 = new DiagramCommandId(88);
		public static readonly DiagramCommandId SaveFile = new DiagramCommandId(89);
		public static readonly DiagramCommandId SaveFileAs = new DiagramCommandId(90);
		public static readonly DiagramCommandId SelectConnectorTool = new DiagramCommandId(91);
		public static readonly DiagramCommandId SelectEllipseTool = new DiagramCommandId(92);
		public static readonly DiagramCommandId SelectHexagonTool = new DiagramCommandId(93);
		public static readonly DiagramCommandId SelectPanTool = new DiagramCommandId(94);
		public static readonly DiagramCommandId SelectPointerTool = new DiagramCommandId(95);
		public static readonly DiagramCommandId SelectRectangleTool = new DiagramCommandId(96);
		public static readonly DiagramCommandId SelectRightTriangleTool = new DiagramCommandId(97);
		public static readonly DiagramCommandId SendBackward = new DiagramCommandId(98);
		public static readonly DiagramCommandId SendToBack = new DiagramCommandId(99);
		public static readonly DiagramCommandId SetHorizontalAlignment_Center = new DiagramCommandId(100);
		public static readonly DiagramCommandId SetHorizontalAlignment_Justify = new DiagramCommandId(101);
		public static readonly DiagramCommandId SetHorizontalAlignment_Left = new DiagramCommandId(102);
		public static readonly DiagramCommandId SetHorizontalAlignment_Right = new DiagramCommandId(103);
		public static readonly DiagramCommandId SetPageParameters_PageSize = new DiagramCommandId(104);
		public static readonly DiagramCommandId SetSelectedImagesStretchMode_Stretch = new DiagramCommandId(105);
		public static readonly DiagramCommandId SetSelectedImagesStretchMode_Uniform = new DiagramCommandId(106);
		public static readonly DiagramCommandId SetSelectedImagesStretchMode_UniformToFill = new DiagramCommandId(107);
		public static readonly DiagramCommandId SetVerticalAlignment_Bottom = new DiagramCommandId(108);
		public static readonly DiagramCommandId SetVerticalAlignment_Center = new DiagramCommandId(109);
		public static readonly DiagramCommandId SetVerticalAlignment_Top = new DiagramCommandId(110);
		public static readonly DiagramCommandId ShapeStyles = new DiagramCommandId(111);
		public static readonly DiagramCommandId ShapesPanel = new DiagramCommandId(112);
		public static readonly DiagramCommandId ShowContainerHeader = new DiagramCommandId(113);
		public static readonly DiagramCommandId ShowGrid = new DiagramCommandId(114);
		public static readonly DiagramCommandId ShowPageBreaks = new DiagramCommandId(115);
		public static readonly DiagramCommandId ShowPrintPreview = new DiagramCommandId(116);
		public static readonly DiagramCommandId ShowRulers = new DiagramCommandId(117);
		public static readonly DiagramCommandId SnapToGrid = new DiagramCommandId(118);
		public static readonly DiagramCommandId SnapToItems = new DiagramCommandId(119);
		public static readonly DiagramCommandId StatusBarZoomEditor = new DiagramCommandId(120);
		public static readonly DiagramCommandId StrokeColor = new DiagramCommandId(121);
		public static readonly DiagramCommandId SugiyamaLayout_Down = new DiagramCommandId(122);
		public static readonly DiagramCommandId SugiyamaLayout_Left = new DiagramCommandId(123);
		public static readonly DiagramCommandId SugiyamaLayout_Right = new DiagramCommandId(124);
		public static readonly DiagramCommandId SugiyamaLayout_Up = new DiagramCommandId(125);
		public static readonly DiagramCommandId Themes = new DiagramCommandId(126);
		public static readonly DiagramCommandId TipOverTreeLayoutForSubordinates_LeftToRight = new DiagramCommandId(127);
		public static readonly DiagramCommandId TipOverTreeLayoutForSubordinates_RightToLeft = new DiagramCommandId(128);
		public static readonly DiagramCommandId TipOverTreeLayout_LeftToRight = new DiagramCommandId(129);
		public static readonly DiagramCommandId TipOverTreeLayout_RightToLeft = new DiagramCommandId(130);
		public static readonly DiagramCommandId ToggleFontBold = new DiagramCommandId(131);
		public static readonly DiagramCommandId ToggleFontItalic = new DiagramCommandId(132);
		public static readonly DiagramCommandId ToggleFontStrikethrough = new DiagramCommandId(133);
		public static readonly DiagramCommandId ToggleFontUnderline = new DiagramCommandId(134);
		public static readonly DiagramCommandId ToolsContainer = new DiagramCommandId(135);
		public static readonly DiagramCommandId TreeLayoutForSubordinates_BottomToTop = new DiagramCommandId(136);
		public static readonly DiagramCommandId TreeLayoutForSubordinates_LeftToRight = new DiagramCommandId(137);
		public static readonly DiagramCommandId TreeLayoutForSubordinates_RightToLeft = new DiagramCommandId(138);
		public static readonly DiagramCommandId TreeLayoutForSubordinates_TopToBottom = new DiagramCommandId(139);
		public static readonly DiagramCommandId TreeLayout_Down = new DiagramCommandId(140);
		public static readonly DiagramCommandId TreeLayout_Left = new DiagramCommandId(141);
		public static readonly DiagramCommandId TreeLayout_Right = new DiagramCommandId(142);
		public static readonly DiagramCommandId TreeLayout_Up = new DiagramCommandId(143);
		public static readonly DiagramCommandId Undo = new DiagramCommandId(144);
	}
	public class DiagramCommandAutoSize_AutoSizeBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.AutoSize_AutoSize; } } }
	public class DiagramCommandAutoSize_FillBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.AutoSize_Fill; } } }
	public class DiagramCommandAutoSize_NoneBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.AutoSize_None; } } }
	public class DiagramCommandBringForwardBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.BringForward; } } }
	public class DiagramCommandBringToFrontBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.BringToFront; } } }
	public class DiagramCommandChangeConnectorType_CurvedBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ChangeConnectorType_Curved; } } }
	public class DiagramCommandChangeConnectorType_RightAngleBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ChangeConnectorType_RightAngle; } } }
	public class DiagramCommandChangeConnectorType_StraightBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ChangeConnectorType_Straight; } } }
	public class DiagramCommandCircularLayoutBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.CircularLayout; } } }
	public class DiagramCommandContainerHeaderPadding_P0BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerHeaderPadding_P0; } } }
	public class DiagramCommandContainerHeaderPadding_P12BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerHeaderPadding_P12; } } }
	public class DiagramCommandContainerHeaderPadding_P16BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerHeaderPadding_P16; } } }
	public class DiagramCommandContainerHeaderPadding_P24BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerHeaderPadding_P24; } } }
	public class DiagramCommandContainerHeaderPadding_P32BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerHeaderPadding_P32; } } }
	public class DiagramCommandContainerHeaderPadding_P4BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerHeaderPadding_P4; } } }
	public class DiagramCommandContainerHeaderPadding_P8BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerHeaderPadding_P8; } } }
	public class DiagramCommandContainerPadding_P0BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerPadding_P0; } } }
	public class DiagramCommandContainerPadding_P12BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerPadding_P12; } } }
	public class DiagramCommandContainerPadding_P16BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerPadding_P16; } } }
	public class DiagramCommandContainerPadding_P24BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerPadding_P24; } } }
	public class DiagramCommandContainerPadding_P32BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerPadding_P32; } } }
	public class DiagramCommandContainerPadding_P4BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerPadding_P4; } } }
	public class DiagramCommandContainerPadding_P8BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ContainerPadding_P8; } } }
	public class DiagramCommandFitToDrawingBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.FitToDrawing; } } }
	public class DiagramCommandFlipImage_HorizontalBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.FlipImage_Horizontal; } } }
	public class DiagramCommandFlipImage_VerticalBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.FlipImage_Vertical; } } }
	public class DiagramCommandImageToolsSetImageScale_0_25BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ImageToolsSetImageScale_0_25; } } }
	public class DiagramCommandImageToolsSetImageScale_0_5BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ImageToolsSetImageScale_0_5; } } }
	public class DiagramCommandImageToolsSetImageScale_0_75BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ImageToolsSetImageScale_0_75; } } }
	public class DiagramCommandImageToolsSetImageScale_1BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ImageToolsSetImageScale_1; } } }
	public class DiagramCommandImageToolsSetImageScale_1_5BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ImageToolsSetImageScale_1_5; } } }
	public class DiagramCommandImageToolsSetImageScale_2BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ImageToolsSetImageScale_2; } } }
	public class DiagramCommandImageToolsSetImageScale_4BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ImageToolsSetImageScale_4; } } }
	public class DiagramCommandPageOrientation_HorizontalBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.PageOrientation_Horizontal; } } }
	public class DiagramCommandPageOrientation_VerticalBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.PageOrientation_Vertical; } } }
	public class DiagramCommandPageSize_A3BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.PageSize_A3; } } }
	public class DiagramCommandPageSize_A4BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.PageSize_A4; } } }
	public class DiagramCommandPageSize_A5BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.PageSize_A5; } } }
	public class DiagramCommandPageSize_B4BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.PageSize_B4; } } }
	public class DiagramCommandPageSize_B5BarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.PageSize_B5; } } }
	public class DiagramCommandPageSize_ExecutiveBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.PageSize_Executive; } } }
	public class DiagramCommandPageSize_LegalBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.PageSize_Legal; } } }
	public class DiagramCommandPageSize_LetterBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.PageSize_Letter; } } }
	public class DiagramCommandPageSize_StatementBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.PageSize_Statement; } } }
	public class DiagramCommandPageSize_TabloidBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.PageSize_Tabloid; } } }
	public class DiagramCommandPropertiesPanelBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.PropertiesPanel; } } }
	public class DiagramCommandRotate_Left90BarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.Rotate_Left90; } } }
	public class DiagramCommandRotate_Right90BarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.Rotate_Right90; } } }
	public class DiagramCommandSendBackwardBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.SendBackward; } } }
	public class DiagramCommandSendToBackBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.SendToBack; } } }
	public class DiagramCommandSetPageParameters_PageSizeBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.SetPageParameters_PageSize; } } }
	public class DiagramCommandSetSelectedImagesStretchMode_StretchBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.SetSelectedImagesStretchMode_Stretch; } } }
	public class DiagramCommandSetSelectedImagesStretchMode_UniformBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.SetSelectedImagesStretchMode_Uniform; } } }
	public class DiagramCommandSetSelectedImagesStretchMode_UniformToFillBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.SetSelectedImagesStretchMode_UniformToFill; } } }
	public class DiagramCommandShapesPanelBarCheckItem : DiagramCommandBarCheckItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.ShapesPanel; } } }
	public class DiagramCommandSugiyamaLayout_DownBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.SugiyamaLayout_Down; } } }
	public class DiagramCommandSugiyamaLayout_LeftBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.SugiyamaLayout_Left; } } }
	public class DiagramCommandSugiyamaLayout_RightBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.SugiyamaLayout_Right; } } }
	public class DiagramCommandSugiyamaLayout_UpBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.SugiyamaLayout_Up; } } }
	public class DiagramCommandTipOverTreeLayoutForSubordinates_LeftToRightBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.TipOverTreeLayoutForSubordinates_LeftToRight; } } }
	public class DiagramCommandTipOverTreeLayoutForSubordinates_RightToLeftBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.TipOverTreeLayoutForSubordinates_RightToLeft; } } }
	public class DiagramCommandTipOverTreeLayout_LeftToRightBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.TipOverTreeLayout_LeftToRight; } } }
	public class DiagramCommandTipOverTreeLayout_RightToLeftBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.TipOverTreeLayout_RightToLeft; } } }
	public class DiagramCommandTreeLayoutForSubordinates_BottomToTopBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.TreeLayoutForSubordinates_BottomToTop; } } }
	public class DiagramCommandTreeLayoutForSubordinates_LeftToRightBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.TreeLayoutForSubordinates_LeftToRight; } } }
	public class DiagramCommandTreeLayoutForSubordinates_RightToLeftBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.TreeLayoutForSubordinates_RightToLeft; } } }
	public class DiagramCommandTreeLayoutForSubordinates_TopToBottomBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.TreeLayoutForSubordinates_TopToBottom; } } }
	public class DiagramCommandTreeLayout_DownBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.TreeLayout_Down; } } }
	public class DiagramCommandTreeLayout_LeftBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.TreeLayout_Left; } } }
	public class DiagramCommandTreeLayout_RightBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.TreeLayout_Right; } } }
	public class DiagramCommandTreeLayout_UpBarButtonItem : DiagramCommandBarButtonItem { protected override DiagramCommandId CommandId { get { return DiagramCommandId.TreeLayout_Up; } } }
	public class DiagramReLayoutCircularHeaderBarHeaderItem : DevExpress.XtraBars.BarHeaderItem { }
	public class DiagramReLayoutPartsTipOverTreeHeaderBarHeaderItem : DevExpress.XtraBars.BarHeaderItem { }
	public class DiagramReLayoutPartsTreeHeaderBarHeaderItem : DevExpress.XtraBars.BarHeaderItem { }
	public class DiagramReLayoutSugiyamaBarHeaderItem : DevExpress.XtraBars.BarHeaderItem { }
	public class DiagramReLayoutTipOverTreeHeaderBarHeaderItem : DevExpress.XtraBars.BarHeaderItem { }
	public class DiagramReLayoutTreeBarHeaderItem : DevExpress.XtraBars.BarHeaderItem { }
}
