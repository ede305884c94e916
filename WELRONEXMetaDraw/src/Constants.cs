using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;

namespace WELRONEX.MetaDraw
{
	/// <summary>
	/// Action types
	/// </summary>
	[Description("Action types")]
	[Serializable]
	[ComVisible(true)]
	public enum Actions
	{
		Group,
		Ungroup,
		SendBack,
		MoveFront,
		OneDown,
		OneUp,
		FlipHorz,
		FlipVert,
		RotateLeft,
		RotateRight,
		ImageInsert,
		ImageCopy,
		ImagePicture,
		ImageSwap,
		Duplicate
	}

	/// <summary>
	/// Constants for horizontal text alignment
	/// </summary>
	[Description("Constants for horizontal text alignment")]
	[Serializable]
	[ComVisible(true)]
	public enum TextHAlign
	{
		Right = 2,/// <summary> Align to right</summary>
		Left = 0,/// <summary> Align to left</summary>
		Center = 1	/// <summary> Align to center</summary>
	}

	/// <summary>
	/// Constants for vertcal text alignment
	/// </summary>
	[Description("Constants for vertcal text alignment")]
	[Serializable]
	[ComVisible(true)]
	public enum TextVAlign
	{
		Baseline = 3,/// <summary> Align to base line</summary>
		Bottom = 2,	/// <summary> Align to bottom</summary>
		Top = 0,	/// <summary> Align to top</summary>
		Center = 1	/// <summary> Align to center</summary>
	}

	/// <summary>
	/// Constants for FillStyle attribute
	/// </summary>
	[Description("Constants for FillStyle attribute")]
	[Serializable]
	[ComVisible(true)]
	public enum FillStyle
	{
		Solid = 0,/// <summary> Solid pattern. Uses fore color value</summary>
		Filled = 256,/// <summary> </summary>
		Transparent = 1,/// <summary> Transparent (no fill)</summary>
		Horizontal = 2,/// <summary> Horizontal stripes</summary>
		Vertical = 3,/// <summary> Vertical stripes</summary>
		FDiagonal = 4,/// <summary> Forward diagonal</summary>
		BDiagonal = 5,/// <summary> Backward diagonal</summary>
		Cross = 6,/// <summary> Cross stripes</summary>
		DiagCross = 7,/// <summary> Diagonal cross stripes</summary>
		Pattern = 8,/// <summary> Pattern_prim drawn by current <see cref="P:WELRONEX.MetaDraw.IMetaDraw.PictureFill">PictureFill</see>. Uses fore and back colors.</summary>
		Gradient = 9/// <summary> Gradient drawn by current <see cref="P:WELRONEX.MetaDraw.IMetaDraw.GradientFill">GradientFill</see> colors</summary>
	}

	/// <summary>
	/// Constants for LinkStyle attribute
	/// </summary>
	[Description("Link styles")]
	[Serializable]
	[ComVisible(true)]
	public enum LinkStyle
	{
		None = 0,/// <summary> None</summary>
		Rectangle = 1,/// <summary> Filled rectangle</summary>
		Ellipse = 4,/// <summary> Filled ellipse</summary>
		Diamond = 2,/// <summary> Filled romb</summary>
		Octagon = 3,/// <summary> Filled octagon</summary>
		OpenArrow = 5,/// <summary> Open arrow</summary>
		StealthArrow,/// <summary> Stealth(angle) arrow</summary>
		FillArrow,/// <summary> Filled arrow</summary>
		PerLine,/// <summary> Line perpendicular</summary>
		PerArrow,/// <summary> Arrow perpendicular</summary>
		Cross/// <summary> Cross, diagonal cross sign(X)</summary>
	}

	/// <summary>
	/// Constants for LineStyle attribute
	/// </summary>
	[Description("Constants for LineStyle attribute")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	public enum LineStyle
	{
		Solid = 0,/// <summary> Solid line</summary>
		Dash,/// <summary> Dash line</summary>
		Dot,/// <summary> Dot line</summary>
		DashDot,/// <summary> DashDot line</summary>
		DashDotDot,/// <summary> DashDotDot line</summary>
		Null,/// <summary> Null - no frame</summary>
		InsideFrame,/// <summary> Draw inside object</summary>
		fClosed = 16,/// <summary> Polyline is already closed</summary>
		fCornerBevel = 4096,	/// <summary> Draw corner between lines as bevel cut</summary>
		fCornerSquare = 8192,	/// <summary> Draw corner between lines as square joint</summary>
		fEndCapFlat = 512,/// <summary> Draw the end of line as flat cut (butt-end)</summary>
		fEndCapSquare = 256/// <summary> Draw the end of line as square cut</summary>
	}

	/// <summary>
	/// Constants for BackStyle attribute
	/// </summary>
	[Description("Constants for BackStyle attribute")]
	[Serializable]
	[ComVisible(true)]
	public enum BackStyle
	{
		Transparent = 0,// <summary> Transparent</summary>
		Opaque = 1/// <summary> Opaque</summary>
	}

	/// <summary>
	/// Constants for painting method
	/// </summary>
	[Description("Constants for painting method")]
	[Serializable]
	[ComVisible(true)]
	public enum RepaintType
	{
		Normal = 0,		/// <summary> Unbuffered painting. Real time.</summary>
		Buffered = 1/// <summary> Buffered painting</summary>
	}

	/// <summary>
	/// Constants for the text object styles
	/// </summary>
	[Description("Constants for the text object styles")]
	[Serializable]
	[ComVisible(true)]
	public enum TextStyle
	{
		Standard = 0,		/// <summary> One-line text</summary>
		Bounded = 1,/// <summary> One-line text bounded with rectangle</summary>
		Multiline = 2,/// <summary> Multi-line text</summary>
		Boxed = 3/// <summary> Multi-line text bounded with rectangle</summary>
	}

	/// <summary>
	/// Constants for drawing modes
	/// </summary>
	[Description("Constants for drawing modes")]
	[Serializable]
	[ComVisible(true)]
	public enum DrawMode
	{
		Default = 0,
		Blackness = 1,
		NotMergePen = 2,
		MaskNotPen = 3,
		NotCopyPen = 4,
		MaskPenNot = 5,
		Invert = 6,
		XorPen = 7,
		NotMaskPen = 8,
		MaskPen = 9,
		NotXorPen = 10,
		Nop = 11,
		MergeNotPen = 12,
		CopyPen = 13,
		MergePenNot = 14,
		MergePen = 15,
		Whiteness = 16
	}

	/// <summary>
	/// Constants determine grid style
	/// </summary>
	[Description("Constants determine grid style")]
	[Serializable]
	[ComVisible(true)]
	public enum GridStyle
	{
		Dots = 0,
		Solid = 1,
		Dotted = 2,
		Dashed = 3
	}

	/// <summary>
	/// Constants determine grid view
	/// </summary>
	[Description("Constants determine grid view")]
	[Serializable]
	[ComVisible(true)]
	public enum GridView
	{
		None = 0,//* No grid
		Under = 1,//* Exists under objects
		Above = 2//* Exists above objects
	}

	/// <summary>
	/// Constants determine mouse pointers
	/// </summary>
	[Description("Constants determine mouse pointers")]
	[Serializable]
	[ComVisible(true)]
	public enum MousePointer
	{
		Default = 0,
		Arrow,
		Cross,
		HBeam,
		Icon,
		Size,
		Move = 16,// 0x10
		User = 15,// 0x0F
		SizeNESW = 6,
		SizeNS = 7,
		SizeNWSE = 8,
		SizeWE = 9,
		UpArrow = 10,
		HourGlass = 11,
		NoDrop = 12,
		EdStart = 20,
		Edit = 31,
		DrawPen = 19,
		HotSpot = 18,
		Scroll = 17,
		MoveObj = 50,
		MovePoint = 51,
		AddPoint = 52,
		RotateObj = 53,
		ScrollAll = 64,// 0x40
		LinkSrc = 69,
		LinkDst = 70,
		ZoomIn = 80,// 0x50
		ZoomOut = 81  // 0x51
	}

	/// <summary>
	/// Constants determine a type of picture
	/// </summary>
	[Description("Constants determine a type of picture")]
	[Serializable]
	[ComVisible(true)]
	public enum PictureType
	{
		Default = 0,/// <summary> Default</summary>
		Bitmap = 1,/// <summary> Bitmap</summary>
		Metafile = 2,/// <summary> Metafile</summary>
		Icon = 3,/// <summary> Icon</summary>
		MetaDraw = 10,/// <summary> MetaDraw</summary>
		EnhMetafile = 4,/// <summary> Enhanced metafile</summary>
		DXF = 13,/// <summary> AutoCAD's DWF</summary>
		JPEG = 14,/// <summary> JPEG</summary>
		GIF = 15,/// <summary> GIF</summary>
		PNG = 20,/// <summary> PNG</summary>
		TIFF = 21,/// <summary> TIFF</summary>
		None = -1/// <summary> Proper type determines automatically by file contents or specified extension ( .bmp, .wmf, .emf, .jpg, .gif, .png, .tif ) </summary>
	}

	/// <summary>
	/// Constants determine scrollbars types
	/// </summary>

	[Description("Constants determine scrollbars types")]
	[Serializable]
	[ComVisible(true)]
	public enum ScrollBarStyle
	{
		None = 0,/// <summary> No scrollbars are presented</summary>
		Auto = 1,/// <summary> show scrollbars only if necessary (standart window style)</summary>
		Always = 2,/// <summary> always show scrollbars</summary>
		Auto95 = 3,	/// <summary> show scrollbars only if necessary like in Win95</summary>
		Always95 = 4	/// <summary> always show scrollbars like in Win95</summary>
	}

	/// <summary>
	/// Constants determine scaling mode
	/// </summary>
	[Description("Constants determine scaling mode")]
	[Serializable]
	[ComVisible(true)]
	public enum AutoScaleMode
	{
		User = 0,/// <summary> User defined - defined by Zoom property</summary>
		Resize = 1,	/// <summary> Resize Metadraw window to image size</summary>
		FitToWindow = 2,/// <summary> Stretch picture to fit window</summary>
		Original = 3	/// <summary> Original image is displayed</summary>
	}

	/// <summary>
	/// Constants determine scale units for properties
	/// </summary>
	[Description("Constants determine scale units for properties")]
	[Serializable]
	[ComVisible(true)]
	public enum ScaleUnits
	{
		Pixels = 0,
		Twips = 1,
		Points = 2,
		Inches = 3,
		Millimeters = 4,
		Centimeters = 5
	}

	/// <summary>
	/// Constants for editing flags
	/// </summary>
	[Description("Constants for editing flags")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	[Editor(typeof(EnumFlagsEditor), typeof(System.Drawing.Design.UITypeEditor))]
	public enum EditFlags
	{
		None = 0x00,/// <summary> None</summary>
		Select = 0x01,/// <summary> Select/Deselect objects</summary>
		Move = 0x10,/// <summary> Can move objects</summary>
		Resize = 0x20,/// <summary> Can resize bounded objects</summary>
		Open = 0x40,      // Small open button display
		KeepRatio = 0x80,      // Keep aspect ratio while resize
		KeepObject = 0x100,      // Keep working object (replace previous)
		EditShape = 0x200,      // Edit polylines shape if possible
		DontScroll = 0x400,   // Don't adjust/create scroll bars
		PolyFreeHand = 0x800,   // While edit polylines, release mouse button to add/remove poins
		AutoLink = 0x1000,   // Output one point for straight links
		FreeLink = 0x2000,   // Link (propagate) moved from hot spot to cursor position
		NoNullLink = 0x4000,   // Don't allow links to itself
		AutoRoute = 0x8000,   // Automatic routing of all existing links (while moving a container)
		SelShiftEx = 0x10000,   // XOR with selection to plus/minus selected objects
		DrawSceleton = 8,      // draw on some edit mode
		SelGroup = 4,	// Selection in the group
		SelShift = 2,	// Selection +/- by each object
		All = -1	// All flags
	}

	/// <summary>
	/// Constants for events mask
	/// </summary>
	[Description("Constants for events mask")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	[Editor(typeof(EnumFlagsEditor), typeof(System.Drawing.Design.UITypeEditor))]
	public enum EventMasks
	{
		None = 0x00,/// <summary> No events are passed</summary>
		Select = 0x10,/// <summary> Object selection events</summary>
		ObjectAdded = 0x20,/// <summary> Object added to container</summary>
		ObjectMoved = 0x40,/// <summary> Object moved/resized</summary>
		ObjectResized = 0x80,/// <summary> Object has been resized</summary>
		ObjectOpen = 0x100,/// <summary> Open button clicked in the Edit mode</summary>
		ObjectChanged = 0x200,/// <summary> Any attribute changed</summary>
		ObjectDeleted = 0x400,/// <summary> Object has been deleted</summary>
		ObjectGrouped = 0x800,/// <summary> Objects have been grouped</summary>
		ObjectUngrouped = 0x1000,/// <summary> Object has been ungrouped</summary>
		ObjectRotated = 0x2000,/// <summary> Object rotated</summary>
		ObjectCompleted = 0x4000,/// <summary> User finished input of new object</summary>
		ObjectEdited = 0x8000,/// <summary> User finished editing of existing object</summary>
		ObjectCancel = 0x10000,	/// <summary> Editing or drawing can be cancelled</summary>
		HitObject = 0x1,/// <summary> Mouse button has clicked some visual object, information passed in the <see cref="E:WELRONEX.MetaDraw.IMetaDrawEvents.HitObject">HitObject</see> event</summary>
		OnHotspot = 0x2,	/// <summary> HotSpot event</summary>
		All = -1	/// <summary> All events</summary>
	}

	/// <summary>
	/// Constants used in the OnHotSpot event parameter
	/// </summary>
	[Description("Constants used in the OnHotSpot event parameter")]
	[Serializable]
	[ComVisible(true)]
	public enum HotSpot
	{
		UserCursor = -1,/// <summary> User defined cursor type</summary>
		Enter = 0,/// <summary> Mouse enter action</summary>
		Leave = 1,	/// <summary>Mouse leave action </summary>
		Over = 2		/// <summary> Over hotspot without Enter or Leave events</summary>
	}

	/// <summary>
	/// Constants used in the ExportState event parameter
	/// </summary>
	[Description("Constants used in the ExportState event parameter")]
	[Serializable]
	[ComVisible(true)]
	public enum ExportState
	{
		Finish = 0,/// <summary> End of export</summary>
		Start = 1,/// <summary> Start of export</summary>
		Process = 2,/// <summary> Process - called for every object</summary>
		Skip = 3	/// <summary> Event is cancelled for current object</summary>
	}

	/// <summary>
	/// Constants used in the Change event parameter
	/// </summary>
	[Description("Constants used in the Change event parameter")]
	[Serializable]
	[ComVisible(true)]
	public enum ChangeType
	{
		None = 0,/// <summary> </summary>
		Selection = 1,/// <summary> New selection form has been drawn</summary>
		Added = 2,/// <summary> User added a new object or a point</summary>
		Moved = 3,/// <summary> User moved or shifted the selected object</summary>
		Resized = 4,/// <summary></summary>
		Open = 5,/// <summary> Open button clicked - dispatched by an Edit mode too</summary>
		Changed = 6,/// <summary> Object property changed - dispatched by OCX itself and by MetaDraw Data Provider</summary>
		Deleted = 7,/// <summary></summary>
		Grouped = 8,/// <summary></summary>
		Ungrouped = 9,/// <summary></summary>
		Rotated = 10,/// <summary></summary>
		Completed = 11,/// <summary> User finished input of a new object</summary>
		Edited = 12,/// <summary> User finished editing of an existing object</summary>
		Canceled = 13 /// <summary> Input/editing of a new object has been cancelled pressing Escape key</summary>
	}

	/// <summary>
	/// Constants determine a type of a marker
	/// </summary>
	[Description("Marker types")]
	[Serializable]
	[ComVisible(true)]
	public enum MarkerType
	{
		Selection = 0,/// <summary> Selection counters for 'handles'</summary>
		MultiSelection = 1,/// <summary></summary>
		Points = 2,	/// <summary> </summary>
		FixedLink = 3,	/// <summary> </summary>
		AutoLink = 4	/// <summary> </summary>
	}

	/// <summary>
	/// Constants determine gradient action
	/// </summary>
	[Description("Link styles")]
	[Serializable]
	[ComVisible(true)]
	public enum GradientStyle
	{
		None = 0,/// <summary> None</summary>
		LeftToRight,/// <summary> Linear gradient from the left side to the right side of an object bounding rectangle</summary>
		TopToBottom,/// <summary> Linear gradient from the top side to the bottom side of an object bounding rectangle</summary>
		CenterHorz,	/// <summary> Linear gradient from the center of an object bounding rectangle horizontally</summary>
		CenterVert	/// <summary> Linear gradient from the center of an object bounding rectangle vertically</summary>
	}

	/// <summary>
	/// Action types
	/// </summary>
	[Description("Action types")]
	[Serializable]
	[ComVisible(true)]
	public enum LinkType
	{
		Straight = 0,/// <summary> Straight line</summary>
		Segmented = 1/// <summary> Segmented polyline</summary>
	}

	/// <summary>
	/// Moving commands
	/// </summary>
	[Description("Object move commands")]
	[Serializable]
	[ComVisible(true)]
	public enum ObjMove
	{
		Next = 0,		/// <summary> Set current to next object in the Link or Container</summary>
		Prev = 1,		/// <summary> Set current to preceding object in the Link or Container</summary>
		First = 2,		/// <summary> Set current to first object in the Link or Container</summary>
		Last = 3,		/// <summary> Set current to last object in the Link or Container</summary>
		Parent = 4,		/// <summary> Set current to parent of the current object</summary>
		FirstChild = 5,/// <summary> Set current to the first child of the current object if current object is container</summary>
		LastChild = 6,	/// <summary> Set current to the last child of the current object if current object is container</summary>
		NextSelected = 7,	/// <summary> Set current to the next object selected in the container</summary>
		PrevSelected = 8,/// <summary> Set current to the previous object selected in the container</summary>
		FirstSelected = 10,/// <summary> Set current to the first object selected in the container</summary>
		LastSelected = 11,	/// <summary> Set current to the last object selected in the container</summary>
		OpenContainer = 12,	/// <summary> Set current to the open container</summary>
		MainContainer = 13,/// <summary> Set current to the main container</summary>
		FirstInCont = 14,/// <summary> Set current to the first in the current container</summary>
		LastInCont = 15,/// <summary> Set current to the last in the current container</summary>
		OpenObject = 16	/// <summary> Set current to the object which open button is pressed</summary>
	}

	/// <summary>
	/// Constants determine object's location - label or link and end of link
	/// </summary>
	[Description("Object move commands")]
	[Serializable]
	[ComVisible(true)]
	public enum LinkIndex
	{
		Start = 0,		/// <summary> Start point of the line</summary>
		End = 1,		/// <summary> End point of the line</summary>
		Both = 3,		/// <summary> Start and End points together</summary>
		Label = 2,		/// <summary> Text on the link</summary>
		Center = 4		/// <summary> Central point of the line</summary>
	}

	/// <summary>
	/// Constants determine the bitfield of flags for object mouse events
	/// </summary>
	[Description("Object HotSpot flags")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	[Editor(typeof(EnumFlagsEditor), typeof(System.Drawing.Design.UITypeEditor))]
	public enum ObjHotSpot
	{
		None = 0,	/// <summary> Turn off HotSpot events on this container</summary>
		Cursor = 1,/// <summary> Flag of 'MouseUp' event  associated with default pointer only</summary>
		HotSpot = 2,/// <summary> Flag of 'MouseEnter/MouseLeave' events</summary>
		Click = 4,	/// <summary> Flag of 'MouseDown/MouseUp' events</summary>
		WebURL = 8,	/// <summary> Flag of 'WebURL' event</summary>
		DblClick = 1024,/// <summary> Flag of 'MouseDblClick' events</summary>
		All = 1039	/// <summary> All of the above</summary>
	}

	/// <summary>
	/// Constants determine the bitfield of flags for object status
	/// </summary>
	[Description("Object status flags")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	[Editor(typeof(EnumFlagsEditor), typeof(System.Drawing.Design.UITypeEditor))]
	public enum ObjStatus
	{
		None = 0,/// <summary> None</summary>
		Cursor = 1,/// <summary> Flag of 'MouseUp' event  associated with default pointer only</summary>
		HotSpot = 2,	/// <summary>  Flag of 'MouseEnter/MouseLeave' events</summary>
		Click = 4,	/// <summary> Flag of 'MouseDown/MouseUp' events</summary>
		WebURL = 8,	/// <summary> Flag of 'WebURL' event</summary>
		Selected = 16,/// <summary> Object has been selected</summary>
		Visible = 32,/// <summary> Object is visible</summary>
		LabelAngle = 64,	/// <summary> Text scipt about the line automatically rotated to visible orientation</summary>
		FixedBorder = 128,	/// <summary> Border of an object can't be modified</summary>
		Resizible = 256,	/// <summary> Object can be resized/moved in visual edit mode</summary>
		DblClick = 1024,	/// <summary> Flag of 'MouseDblClick' events</summary>
		All = 63	/// <summary> All of the above</summary>
	}

	/// <summary>
	/// Additional flags for picture manipulating
	/// </summary>
	[Description("Additional flags for picture manipulating")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	[Editor(typeof(EnumFlagsEditor), typeof(System.Drawing.Design.UITypeEditor))]
	public enum PictureFlags
	{
		SolidMetafile = 0x01,   // Solid color image when import/export metafiles
		SolidEnhMetafile = 0x02,
		SolidMetafiles = 0x01 | 0x02,
		PicBackground = 0x10,   // Background is another PicXXX property, not LogBrush
		PicFullBack = 0x20,   // Draw whole background image ignoring page scroll bars
		StretchBrush = 0x40,   // ignored if real image, not bitmap
		InvertDXF = 0x80,   // black/white colors are swapped
		HideInvisible = 0x100,  // On DXF export: Layer[].flags bit 0 makes object invisible
		DXFDefaultLimits = 0x200,  // Export DXF extents
		DXFVersion14 = 0x400,  // Export DXF ACAD_rel is 1.4
		LargeBrush = 0x1000, // (Image is Bitmap) External brush size is 2 times bitmap
		PictureClip = 0x2000, // External brush size is clip rectangle size
		ConvertRotated = 0x4000, // Recalc angular image to outer rectangle at loading
		JoinBackground = 0x8000  // (Image is Picture) Join background metafile to this one
	}

	/// <summary>
	/// Constants for container drawing styles
	/// </summary>
	[Description("Constants for container drawing styles")]
	[Serializable]
	[ComVisible(true)]
	public enum OpenDrawStyle
	{
		Full = 0,		/// <summary> Full container in compressed coordinates</summary>
		Container = 1,		/// <summary> Real container in its scroll bars</summary>
		Hatched = 2		/// <summary> Hatch fill inside border open object again</summary>
	}

	/// <summary>
	/// Constants for MetaDraw objects types
	/// </summary>
	[Description("MetaDraw objects types")]
	[Serializable]
	[ComVisible(true)]
	public enum ObjectTypes
	{
		Container = 0,/// <summary> Container object</summary>
		Line = 1,/// <summary> Line object</summary>
		Rectangle = 2,/// <summary> Rectangle object</summary>
		RoundRect = 3,/// <summary> Round rectangle object</summary>
		Ellipse = 4,/// <summary> Ellipse object</summary>
		Arc = 5,/// <summary> Arc object</summary>
		Pie = 6,/// <summary> Pie object</summary>
		Chord = 7,/// <summary> Chord object</summary>
		Polyline = 8,/// <summary> Polyline object</summary>
		Polygon = 9,/// <summary> Polygon object</summary>
		Bitmap = 11,/// <summary> Bitmap object</summary>
		Image = 12,/// <summary> Metafile (WMF or EMF) image object</summary>
		Picture = 13,/// <summary> Picture_prim objiect -MetaDraw subset</summary>
		Bezier = 14,/// <summary> Bezier (spline) curve object</summary>
		PolyPolygon = 15,/// <summary> Polygon with holes object</summary>
		SolidPicture = 16,/// <summary> Picture (MetaDraw) or Metafile (Image) solid colored object</summary>
		FloodFill = 19,	/// <summary> FloodFill (Boundary) Filled enclosed region object</summary>
		Link = 21,	/// <summary> Link between two objects</summary>
		DimLine = 22,	/// <summary> Dimension line object</summary>
		PolyLink = 23,		/// <summary> Poly link object</summary>
		Diamond = 31,
		Triangle = 30,
		Pentagon = 32,
		Star = 33,
		Hexagon = 34,
		Octagon = 35,
		Text = 10/// <summary> Text object</summary>
	}
	[Description("Clipboard Formats")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	[Editor(typeof(EnumFlagsEditor), typeof(System.Drawing.Design.UITypeEditor))]
	public enum ClipboardFormat
	{
		/// <summary> No format</summary>
		None = 0x00,
		/// <summary> Format is metafile</summary>
		Metafile = 0x10,
		/// <summary> Format is bitmap</summary>
		Bitmap = 0x02,
		/// <summary> Format is DIB</summary>
		Dib = 0x04,
		/// <summary> Format is palette</summary>
		Palette = 0x08,
		EnhMetafile = 0x20,
		/// <summary> Format is MetaDraw encapsulated container</summary>
		MetaDraw = 0x01,
		Tiff = 0x40,
		DataFiles = 0x80,
		Clear = 0x100
	}

	/// <summary>
	/// Finding tags options
	/// </summary>
	[Description("Find Tags options")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	[Editor(typeof(EnumFlagsEditor), typeof(System.Drawing.Design.UITypeEditor))]
	public enum FindTagsFlags
	{
		First = 0,
		Cursor = 1,/// <summary> Flag of 'Cursor' - search or test by object own cursor</summary>
		HotSpot = 2,/// <summary> Flag of 'HotSpot' - search or test by object own OnHotSpot event</summary>
		Click = 4,	/// <summary> Flag of 'Click' - search or test by object own Click events</summary>
		WebURL = 8,	/// <summary> Flag of 'WebURL' - search or test by object own active WebURL</summary>
		Selected = 16,/// <summary> Flag of 'Selected' - search or test by Selected objects only</summary>
		Visible = 32,/// <summary> Flag of 'Visible' - search or test visible objects only</summary>
		Current = 512,/// <summary> Start from current else start from the object following </summary>
		Next = 256,/// <summary> Start from the next object after current</summary>
		Select = 16384,	/// <summary> Additional Flag of 'Select' - find and select found objects</summary>
		Deselect = 16384 + 16,	/// <summary> Additional Flag of 'Deselect' - find and deselect found objects</summary>
		MatchCase = 8192,	/// <summary> Tag matching is case sensitive </summary>
		Exact = 4096,/// <summary> Tag must be exact </summary>
		Invert = 2048,/// <summary> Invert flag - finds or hit testing objects with non-matching condition</summary>
		Recurse = 1024	/// <summary> Search tag in the nested containers</summary>
	}

	/// <summary>
	/// Hit test options
	/// </summary>
	[Description("Hit Test options")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	[Editor(typeof(EnumFlagsEditor), typeof(System.Drawing.Design.UITypeEditor))]
	public enum HitTestFlags
	{
		First = 0,
		Cursor = 1,/// <summary> Flag of 'Cursor' - search or test by object own cursor</summary>
		HotSpot = 2,/// <summary> Flag of 'HotSpot' - search or test by object own OnHotSpot event</summary>
		Click = 4,	/// <summary> Flag of 'Click' - search or test by object own Click events</summary>
		WebURL = 8,	/// <summary> Flag of 'WebURL' - search or test by object own active WebURL</summary>
		Selected = 16,/// <summary> Flag of 'Selected' - search or test by Selected objects only</summary>
		Visible = 32,/// <summary> Flag of 'Visible' - search or test visible objects only</summary>
		Current = 512,/// <summary> Start from current else start from the object following </summary>
		Next = 256,/// <summary> Start from the next object after current</summary>
		Select = 16384,	/// <summary> Additional Flag of 'Select' - find and select found objects</summary>
		Deselect = 16384 + 16,	/// <summary> Additional Flag of 'Deselect' - find and deselect found objects</summary>
		Logical = 4096,	/// <summary> Test point case into the logical frame (don't shift for offet)</summary>
		Invert = 2048,/// <summary> Invert flag - finds or hit testing objects with non-matching condition</summary>
		Recurse = 1024	/// <summary> Search tag in the nested containers</summary>
	}
	/// <summary>
	/// Objects In Rect options
	/// </summary>
	[Description("Objects In Rect options")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	public enum InRectFlags
	{
		Local = 2,    // shift coordinates relatively the container
		Pixels = 4,    // convert logical coords into pixels
		Partly = 8192, // Partly inside (Default is fully inside)
		Logical = 0,	// Logical coords but not relative the container
		Select = 4096	// Visually select objects

	}
	/// <summary>
	/// Objects In Rect options
	/// </summary>
	[Description("Objects In Rect options")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	public enum OverlappedFlags
	{
		Border = 0x10,
		AllObjects = 0x4000,
		Partly = 8192, // Partly inside (Default is fully inside)
		Select = 4096	// Visually select objects

	}

	/// <summary>
	/// Clipboard Formats
	/// </summary>
	[Description("Clipboard Formats")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	public enum MoveFlags
	{
		Logical = 0,	//set new location in logical units
		LocalLogic = 2,// toDest is is local through the container origin and stretch
		Pixels = 4,    // set new location in pixels
		Set = 0x1000,// exactyle the same
		Change = 0x3000,// shift

		Check = 0x2000// no object shift - fits it into the boundary only
	}

	[Description("Set params flags")]
	[ComVisible(true)]
	[Flags]
	[Serializable]
	public enum SetParamsFlags
	{
		Logical = 0, /// <summary> Value of screen units</summary>
		LocalLogic = 2, /// <summary> Related local user units</summary>
		Pixels = 4,   /// <summary> Pixels units</summary>
		Add = 16      /// <summary> fBorder and fLabelOffs are additional</summary>
	}

	/// <summary>
	/// Clipboard Formats
	/// </summary>
	[Description("Clipboard Formats")]
	[Serializable]
	[ComVisible(true)]
	public enum PictureSource
	{
		// External mode
		Picture = 0,
		PictureImage = 1,
		PictureClip = 2,       // As Image, but use clip area size for brush size
		CheckClbrFormats = 3, // As Image, check clipboard formats for SolidImage
		ByCurrent = 3,// index corresponsing to current HatchMode
		// Internal mode
		BackPicture = 4,       // Background image
		FillPattern = 5,       // DefaultPenInfo picture
		MouseCursor = 6   // Image for creating cursor on run-time
	}

	/// <summary>
	/// Constants for picture alignments
	/// </summary>
	[Description("Link styles")]
	[Serializable]
	[ComVisible(true)]
	public enum BackPictureAlignments
	{
		// On Picture align
		LeftTop = 0x00,
		LeftMiddle = 0x01,
		LeftBottom = 0x02,
		CenterTop = 0x03,
		CenterMiddle = 0x04,
		CenterBottom = 0x05,
		RightTop = 0x06,
		RightMiddle = 0x07,
		RightBottom = 0x08,
		// Picture scalling
		Stretch = 0x09,       // Stretch picture to the control area
		Tile = 0x0A,       // Draw picture before links and objects, clipped to a control area
		Hidden = 0x0B       // Vailable for programmers only. Don't draw but let it be a back image
	}

	[Description("Coordinates modificators")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	public enum CoordType
	{
		Logic = 0,	// Logical units, no shifts - work fastest and don't redraw
		Rotated = 512,// Return rotated rectangle
		LogicLocal = 2,// toDest is is local through the container origin and stretch
		Pixels = 4    // Use pixels, will be returned rounded to integer values
	}

	[Flags]
	[Serializable]
	[ComVisible(true)]
	[Editor(typeof(EnumFlagsEditor), typeof(System.Drawing.Design.UITypeEditor))]
	public enum ScrollType
	{
		None = 0,/// <summary> No edit mode or scrolling </summary>
		Right = 1,/// <summary> Right mouse button edit mode or scrolling</summary>
		Middle = 2,/// <summary> Middle mouse button edit mode or scrolling</summary>
		RightMiddle = 3,/// <summary> Both mouse buttons edit mode or scrolling</summary>
		Left = 8,/// <summary> Left mouse button edit mode or scrolling</summary>
		Reverse = 4,/// <summary> Middle mouse button scrolling in the opposite direction</summary>
		LReverse = 16,/// <summary> Left mouse button scrolling in the opposite direction</summary>
		Wheel = 32,/// <summary> Middle wheel scrolling</summary>
		WheelZoom = 64 /// <summary> Middle wheel zooming</summary>
	}


	/// <summary>
	/// Modification flags
	/// </summary>
	[Description("Modification flags")]
	[Serializable]
	[ComVisible(true)]
	[Flags]
	[Editor(typeof(EnumFlagsEditor), typeof(System.Drawing.Design.UITypeEditor))]
	public enum ModificationFlags
	{
		Default = 0,   // relative to this container
		DontUseBorderSize = 1,     // relative to margins & PageBorder
		RealCoords = 2,// Use real coordinates regardless to scroll bars value
		NoTextClip = 4,     // if not clipped, move label with all other points
		GroupCurrent = 8,     // group current even it is in selection
		HitThrough = 16,    // searh through multiple objects
		ResizeSingle = 32    // resize even single object selection
	}

	/// <summary>
	/// Const determine COM class types
	/// </summary>
	[Description("Reserved handles for the Current property")]
	[Serializable]
	[ComVisible(true)]
	public enum ObjHandle
	{
		Null = 0,
		Container = 1,
		Selected = 2,
		SelAttr = 3,
		CurrAttr = 4,
		MainContainer = 5,
		Default = 4,/// <summary> Default brush for newly drawn objects. Same as CurrAttr</summary>
		Current = 4,/// <summary> Settings of the current object. Same as CurrAttr</summary>
		Image = 6,/// <summary> The image </summary>
		Valid = 10	/// <summary> Valid objects begin from this index</summary>
	}

	/// <summary>
	/// Link style flags
	/// </summary>
	[Description("Link style flags")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	[Editor(typeof(EnumFlagsEditor), typeof(System.Drawing.Design.UITypeEditor))]
	public enum LinkFlags
	{
		None = 0,/// <summary> Default is Filled no Short no inverted</summary>
		Short = 2,/// <summary> Short version of pointer</summary>
		Filled = 4,/// <summary> Interior is solid color of color back</summary>
		Inverted = 8/// <summary> Inverted (flipped) pointer</summary>

	}

	/// <summary>
	/// Link coords modificators
	/// </summary>    
	[Description("Link coords modificators")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	public enum LinkCoords
	{
		Logic = 0, // Logical units, no shifts - work fastest and don't redraw
		Rotated = 512,// Return rotated rectangle
		LogicLocal = 2,// toDest is is local through the container origin and stretch
		Pixels = 4,    // Use pixels, will be returned rounded to integer values
		Offset = 4096,// Use previous link point as an origin
		Default = 8192// Use invisible link bound rectangle as an origin
	}

	/// <summary>
	/// Change coordinates options
	/// </summary>
	[Description("Change coordinates options")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	public enum ChangeCoordsFlags
	{
		Logical = 0,
		Pixels = 4,
		DontRemove = 4096,
		Partly = 8192,
		SameOrigin = 16384
	}

	/// <summary>
	/// Client sizes flags
	/// </summary>
	[Description("Client sizes flags")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	public enum ClientFlags
	{
		Default = 0,
		NoScrollbars = 1,
		Pixels = 2
	}

	/// <summary>
	/// Edit modes
	/// </summary>
	[Serializable]
	[ComVisible(true)]
	public enum EditMode
	{
		View = 0,
		Line = 1,
		Rectangle = 2,
		RoundRect = 3,
		Ellipse = 4,
		Arc = 5,
		Pie = 6,
		Chord = 7,
		Polyline = 8,
		Polygon = 9,
		Text = 10,
		Edit = 11,
		Select = 11,
		Image = 12,
		Rotate = 13,
		Bezier = 14,
		DimLine = 22,
		LinkLine = 23,
		Zoom = 24,
		LinkPoly = 25
	}

	/// <summary>
	/// Constants exporting options
	/// </summary>
	[Description("Constants exporting options")]
	[Flags]
	[Serializable]
	[ComVisible(true)]
	[Editor(typeof(EnumFlagsEditor), typeof(System.Drawing.Design.UITypeEditor))]
	public enum ExportFlags
	{
		Default = 0,
		Clipping = 1,
		ExportRect = 2,
		UseType = 4,
		Zoom = 8,
		Transparent = 16,
		Pixels = 32,
		Printing = 64,
		Bitmap = 128,
		Visible = 256,
		Background = 512
	}

	/// <summary>
	/// Object's shadow styles
	/// </summary>
	[Description("Object's shadow styles")]
	[Serializable]
	[ComVisible(true)]
	public enum ObjShadow
	{
		None = 0,
		Light = 1,
		Normal = 2,
		Solid = 3
	}

	/// <summary>
	/// Rotation types
	/// </summary>
	[Description("Rotation types")]
	[Serializable]
	[ComVisible(true)]
	public enum RotateType
	{
		ToLeft = 0,
		ToRight = 1,
		To180 = 2
	}
}
