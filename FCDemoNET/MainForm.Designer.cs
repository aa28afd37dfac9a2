namespace FCDemoNET
{
	using System;
	
	public partial class MainForm : System.Windows.Forms.Form
	{
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
   	    	System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
			this._menuItemExit = new System.Windows.Forms.MenuItem();
			this._menuItemSep1 = new System.Windows.Forms.MenuItem();
			this._menuItemFile = new System.Windows.Forms.MenuItem();
			this._menuItemClear = new System.Windows.Forms.MenuItem();
			this._menuItemOpen = new System.Windows.Forms.MenuItem();
			this._menuItemSave = new System.Windows.Forms.MenuItem();
			this._menuItemSep5 = new System.Windows.Forms.MenuItem();
			this._menuItemImport = new System.Windows.Forms.MenuItem();
			this._menuItemImportXML = new System.Windows.Forms.MenuItem();
			this._menuItemImportVisio = new System.Windows.Forms.MenuItem();
			this._menuItemExport = new System.Windows.Forms.MenuItem();
			this._menuItemExportXML = new System.Windows.Forms.MenuItem();
			this._menuItemExportVisio = new System.Windows.Forms.MenuItem();
			this._menuItemExportSVG = new System.Windows.Forms.MenuItem();
			this._menuItemExportPDF = new System.Windows.Forms.MenuItem();
			this._menuItemPrintPreview = new System.Windows.Forms.MenuItem();
			this._menuItemPrint = new System.Windows.Forms.MenuItem();
			this._menuItemSep2 = new System.Windows.Forms.MenuItem();
			this._mainMenu = new System.Windows.Forms.MainMenu(this.components);
			this._menuItemEdit = new System.Windows.Forms.MenuItem();
			this._menuItemUndo = new System.Windows.Forms.MenuItem();
			this._menuItemRedo = new System.Windows.Forms.MenuItem();
			this._menuSep3 = new System.Windows.Forms.MenuItem();
			this._menuCut = new System.Windows.Forms.MenuItem();
			this._menuCopy = new System.Windows.Forms.MenuItem();
			this._menuPaste = new System.Windows.Forms.MenuItem();
			this._menuItemObject = new System.Windows.Forms.MenuItem();
			this._menuItemDelete = new System.Windows.Forms.MenuItem();
			this._menuItemSep4 = new System.Windows.Forms.MenuItem();
			this._menuItemGroup = new System.Windows.Forms.MenuItem();
			this._menuItemUngroup = new System.Windows.Forms.MenuItem();
			this._menuSep2 = new System.Windows.Forms.MenuItem();
			this._menuUnlock = new System.Windows.Forms.MenuItem();
			this._menuItemArrow = new System.Windows.Forms.MenuItem();
			this._menuItemRouteAll = new System.Windows.Forms.MenuItem();
			this._menuItemView = new System.Windows.Forms.MenuItem();
			this._menuItemOverview = new System.Windows.Forms.MenuItem();
			this._menuItemRuler = new System.Windows.Forms.MenuItem();
			this._menuItemHelp = new System.Windows.Forms.MenuItem();
			this._menuItemPurchase = new System.Windows.Forms.MenuItem();
			this._menuItemSep3 = new System.Windows.Forms.MenuItem();
			this._menuItemAbout = new System.Windows.Forms.MenuItem();
			this._descriptionPanel = new System.Windows.Forms.Panel();
			this._purchaseBtnBig = new System.Windows.Forms.Button();
			this._description = new AxSHDocVw.AxWebBrowser();
			this._mainSplitter = new System.Windows.Forms.Splitter();
			this._mainPanel = new System.Windows.Forms.Panel();
			this._topPanelFrame = new System.Windows.Forms.Panel();
			this._tab = new TabList();
			this._tabImages = new System.Windows.Forms.ImageList(this.components);
			this._topPanel = new System.Windows.Forms.Panel();
			this._panelCode = new System.Windows.Forms.Panel();
			this._sourceCode = new AxSHDocVw.AxWebBrowser();
			this._line = new System.Windows.Forms.Label();
			this._panelCodeSettings = new System.Windows.Forms.Panel();
			this._btnCopySource = new System.Windows.Forms.Button();
			this._languageCombo = new System.Windows.Forms.ComboBox();
			this._languageLabel = new System.Windows.Forms.Label();
			this._btnShow = new System.Windows.Forms.Button();
			this._panelDiagram = new System.Windows.Forms.Panel();
			this._ruler = new MindFusion.Diagramming.WinForms.Ruler();
			this._menuRuler = new System.Windows.Forms.ContextMenu();
			this._menuMillimeters = new System.Windows.Forms.MenuItem();
			this._menuPixels = new System.Windows.Forms.MenuItem();
			this._menuInches = new System.Windows.Forms.MenuItem();
			this._menuPoints = new System.Windows.Forms.MenuItem();
			this._menuSep1 = new System.Windows.Forms.MenuItem();
			this._menuPercents = new System.Windows.Forms.MenuItem();
			this._diagramView = new MindFusion.Diagramming.WinForms.DiagramView();
			this._diagram = new MindFusion.Diagramming.Diagram();
			this._toolBar = new System.Windows.Forms.ToolBar();
			this._toolBarZoomIn = new System.Windows.Forms.ToolBarButton();
			this._toolBarZoomOut = new System.Windows.Forms.ToolBarButton();
			this._toolBarNoZoom = new System.Windows.Forms.ToolBarButton();
			this._toolBarSep2 = new System.Windows.Forms.ToolBarButton();
			this._toolBarNodes = new System.Windows.Forms.ToolBarButton();
			this._toolBarTables = new System.Windows.Forms.ToolBarButton();
			this._toolBarControls = new System.Windows.Forms.ToolBarButton();
			this._toolBarContainers = new System.Windows.Forms.ToolBarButton();
			this._toolBarSep3 = new System.Windows.Forms.ToolBarButton();
			this._toolBarGrid = new System.Windows.Forms.ToolBarButton();
			this._toolBarStep4 = new System.Windows.Forms.ToolBarButton();
			this._toolBarShadows = new System.Windows.Forms.ToolBarButton();
			this._toolBarEmboss = new System.Windows.Forms.ToolBarButton();
			this._toolImages = new System.Windows.Forms.ImageList(this.components);
			this._vSplitter2 = new System.Windows.Forms.Splitter();
			this._bottomPanelFrame = new System.Windows.Forms.Panel();
			this._bottomPanel = new System.Windows.Forms.Panel();
			this._binaryTreePanel = new System.Windows.Forms.Panel();
			this._balanceLabel = new System.Windows.Forms.Label();
			this._balanceCombo = new System.Windows.Forms.ComboBox();
			this._layoutBtn9 = new System.Windows.Forms.Button();
			this._treeLayoutPanel = new System.Windows.Forms.Panel();
			this._keepGroupsCheck1 = new System.Windows.Forms.CheckBox();
			this._layoutBtn = new System.Windows.Forms.Button();
			this._levelSpacingEdit = new System.Windows.Forms.TextBox();
			this._levelSpacingLabel = new System.Windows.Forms.Label();
			this._directionLabel = new System.Windows.Forms.Label();
			this._typeCombo = new System.Windows.Forms.ComboBox();
			this._typeLabel = new System.Windows.Forms.Label();
			this._directionCombo = new System.Windows.Forms.ComboBox();
			this._arrowsLabel = new System.Windows.Forms.Label();
			this._arrowsCombo = new System.Windows.Forms.ComboBox();
			this._itemSpacingLabel = new System.Windows.Forms.Label();
			this._itemSpacingEdit = new System.Windows.Forms.TextBox();
			this._keepRootCheck = new System.Windows.Forms.CheckBox();
			this._minAreaCheck = new System.Windows.Forms.CheckBox();
			this._orthogonalLayoutPanel = new System.Windows.Forms.Panel();
			this._layoutBtn8 = new System.Windows.Forms.Button();
			this._annealLayoutPanel = new System.Windows.Forms.Panel();
			this._layoutBtn7 = new System.Windows.Forms.Button();
			this._loadGraphBtn1 = new System.Windows.Forms.Button();
			this._loadGraphBtn2 = new System.Windows.Forms.Button();
			this._loadGraphBtn3 = new System.Windows.Forms.Button();
			this._loadGraphBtn4 = new System.Windows.Forms.Button();
			this._rotationPanel = new System.Windows.Forms.Panel();
			this._picture10 = new PictureControl();
			this._picture14 = new PictureControl();
			this._picture13 = new PictureControl();
			this._picture12 = new PictureControl();
			this._picture11 = new PictureControl();
			this._picture1 = new PictureControl();
			this._picture2 = new PictureControl();
			this._picture3 = new PictureControl();
			this._picture4 = new PictureControl();
			this._picture5 = new PictureControl();
			this._picture6 = new PictureControl();
			this._picture7 = new PictureControl();
			this._picture8 = new PictureControl();
			this._picture9 = new PictureControl();
			this._label14 = new System.Windows.Forms.Label();
			this._label13 = new System.Windows.Forms.Label();
			this._label12 = new System.Windows.Forms.Label();
			this._label11 = new System.Windows.Forms.Label();
			this._label10 = new System.Windows.Forms.Label();
			this._label1 = new System.Windows.Forms.Label();
			this._label2 = new System.Windows.Forms.Label();
			this._label3 = new System.Windows.Forms.Label();
			this._label4 = new System.Windows.Forms.Label();
			this._label5 = new System.Windows.Forms.Label();
			this._label6 = new System.Windows.Forms.Label();
			this._label7 = new System.Windows.Forms.Label();
			this._label8 = new System.Windows.Forms.Label();
			this._label9 = new System.Windows.Forms.Label();
			this._spanTablePannel = new System.Windows.Forms.Panel();
			this._dummy1 = new System.Windows.Forms.PictureBox();
			this._createBtn = new System.Windows.Forms.Button();
			this._dummy2 = new System.Windows.Forms.PictureBox();
			this._dummy3 = new System.Windows.Forms.PictureBox();
			this._xmlPanel = new System.Windows.Forms.Panel();
			this._showSampleBtn = new System.Windows.Forms.Button();
			this._loadXMLBtn = new System.Windows.Forms.Button();
			this._photoAlbumPanel = new System.Windows.Forms.Panel();
			this._createRecordBtn = new System.Windows.Forms.Button();
			this._controlHostingPanel = new System.Windows.Forms.Panel();
			this._controlTypeLabel = new System.Windows.Forms.Label();
			this._controlTypeCombo = new System.Windows.Forms.ComboBox();
			this._testFormBtn = new System.Windows.Forms.Button();
			this._findPathPanel = new System.Windows.Forms.Panel();
			this._tracePathBtn = new System.Windows.Forms.Button();
			this._findAllPathsBtn = new System.Windows.Forms.Button();
			this._detectCycleBtn = new System.Windows.Forms.Button();
			this._findCycleBtn = new System.Windows.Forms.Button();
			this._findAllCyclesBtn = new System.Windows.Forms.Button();
			this._ermPanel = new System.Windows.Forms.Panel();
			this._createEntityBtn = new System.Windows.Forms.Button();
			this._bigRadialPanel = new System.Windows.Forms.Panel();
			this._layoutBtn3 = new System.Windows.Forms.Button();
			this._depthLabel = new System.Windows.Forms.Label();
			this._depthEdit = new System.Windows.Forms.TextBox();
			this._patientPanel = new System.Windows.Forms.Panel();
			this._addPatientBtn = new System.Windows.Forms.Button();
			this._oviewPanel = new System.Windows.Forms.Panel();
			this._purchaseBtn = new System.Windows.Forms.Button();
			this._vesselsPanel = new System.Windows.Forms.Panel();
			this._animateBtn = new System.Windows.Forms.Button();
			this._dbPanel = new System.Windows.Forms.Panel();
			this._addFieldBtn = new System.Windows.Forms.Button();
			this._addTableBtn = new System.Windows.Forms.Button();
			this._netSamplePanel = new System.Windows.Forms.Panel();
			this._textEdit = new System.Windows.Forms.TextBox();
			this._textCheck = new System.Windows.Forms.CheckBox();
			this._objectsCombo = new System.Windows.Forms.ComboBox();
			this._objectsLabel = new System.Windows.Forms.Label();
			this._dialoguePanel = new System.Windows.Forms.Panel();
			this._takeATourBtn = new System.Windows.Forms.Button();
			this._dragPanel = new System.Windows.Forms.Panel();
			this._dragList = new System.Windows.Forms.ListBox();
			this._dragPicture = new System.Windows.Forms.PictureBox();
			this._genealogyPanel = new System.Windows.Forms.Panel();
			this._addPersonBtn = new System.Windows.Forms.Button();
			this._genderLabel = new System.Windows.Forms.Label();
			this._genderCombo = new System.Windows.Forms.ComboBox();
			this._graphPanel = new System.Windows.Forms.Panel();
			this._parentsBtn = new System.Windows.Forms.Button();
			this._successorsBtn = new System.Windows.Forms.Button();
			this._childrenBtn = new System.Windows.Forms.Button();
			this._incomingBtn = new System.Windows.Forms.Button();
			this._outgoingBtn = new System.Windows.Forms.Button();
			this._predecessorsBtn = new System.Windows.Forms.Button();
			this._clusteredLayoutPanel = new System.Windows.Forms.Panel();
			this._layoutBtn6 = new System.Windows.Forms.Button();
			this._layeredLayoutPanel = new System.Windows.Forms.Panel();
			this._keepGroupsCheck4 = new System.Windows.Forms.CheckBox();
			this._levelSpacingEdit2 = new System.Windows.Forms.TextBox();
			this._levelSpacingLabel2 = new System.Windows.Forms.Label();
			this._nodeSpacingLabel = new System.Windows.Forms.Label();
			this._nodeSpacingEdit = new System.Windows.Forms.TextBox();
			this._compactCheck = new System.Windows.Forms.CheckBox();
			this._horizontalRadio = new System.Windows.Forms.RadioButton();
			this._verticalRadio = new System.Windows.Forms.RadioButton();
			this._layoutBtn4 = new System.Windows.Forms.Button();
			this._minAreaCheck4 = new System.Windows.Forms.CheckBox();
			this._cascadingLinksCheck = new System.Windows.Forms.CheckBox();
			this._gridLayoutPanel = new System.Windows.Forms.Panel();
			this._keepGroupsCheck5 = new System.Windows.Forms.CheckBox();
			this._gridSizeEdit = new System.Windows.Forms.TextBox();
			this._gridSizeLabel = new System.Windows.Forms.Label();
			this._iterationsEdit2 = new System.Windows.Forms.TextBox();
			this._iterationsLabel2 = new System.Windows.Forms.Label();
			this._layoutBtn5 = new System.Windows.Forms.Button();
			this._minAreaCheck5 = new System.Windows.Forms.CheckBox();
			this._springLayoutPanel = new System.Windows.Forms.Panel();
			this._keepGroupsCheck3 = new System.Windows.Forms.CheckBox();
			this._iterationsEdit = new System.Windows.Forms.TextBox();
			this._iterationsLabel = new System.Windows.Forms.Label();
			this._nodeDistanceEdit = new System.Windows.Forms.TextBox();
			this._nodeDistanceLabel = new System.Windows.Forms.Label();
			this._layoutBtn2 = new System.Windows.Forms.Button();
			this._minAreaCheck3 = new System.Windows.Forms.CheckBox();
			this._hSplitter = new System.Windows.Forms.Splitter();
			this._leftPanel = new System.Windows.Forms.Panel();
			this._propertyGrid = new System.Windows.Forms.PropertyGrid();
			this._selectedPropsLabelFrame = new System.Windows.Forms.Panel();
			this._selectedPropsLabel = new System.Windows.Forms.Label();
			this._line2 = new System.Windows.Forms.Label();
			this._vSplitter3 = new System.Windows.Forms.Splitter();
			this._propertyGridView = new System.Windows.Forms.PropertyGrid();
			this._diagramViewPropsLabelFrame = new System.Windows.Forms.Panel();
			this._diagramViewPropsLabel = new System.Windows.Forms.Label();
			this._line1 = new System.Windows.Forms.Label();
			this._vSplitter1 = new System.Windows.Forms.Splitter();
			this._stepsListFrame = new System.Windows.Forms.Panel();
			this._stepsList = new System.Windows.Forms.TreeView();
			this._stepImages = new System.Windows.Forms.ImageList(this.components);
			this._examplesLabelFrame = new System.Windows.Forms.Panel();
			this._btnRight = new System.Windows.Forms.Button();
			this._btnPrevious = new System.Windows.Forms.Button();
			this._examplesLabel = new System.Windows.Forms.Label();
			this._line0 = new System.Windows.Forms.Label();
			this._generalImageList = new System.Windows.Forms.ImageList(this.components);
			this._openFileDialog = new System.Windows.Forms.OpenFileDialog();
			this._saveFileDialog = new System.Windows.Forms.SaveFileDialog();
			this._openXMLFileDialog = new System.Windows.Forms.OpenFileDialog();
			this._tracePathTimer = new System.Windows.Forms.Timer(this.components);
			this._exportFileDialog = new System.Windows.Forms.SaveFileDialog();
			this._importFileDialog = new System.Windows.Forms.OpenFileDialog();
			this._ermTimer = new System.Windows.Forms.Timer(this.components);
			this._backgroundImageList3 = new System.Windows.Forms.ImageList(this.components);
			this._backgroundImageList2 = new System.Windows.Forms.ImageList(this.components);
			this._backgroundImageList = new System.Windows.Forms.ImageList(this.components);
			this._genderImageList = new System.Windows.Forms.ImageList(this.components);
			this._netImageList = new System.Windows.Forms.ImageList(this.components);
			this._frameImageList = new System.Windows.Forms.ImageList(this.components);
			this._icons = new System.Windows.Forms.ImageList(this.components);
			this._descriptionPanel.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this._description)).BeginInit();
			this._mainPanel.SuspendLayout();
			this._topPanelFrame.SuspendLayout();
			this._topPanel.SuspendLayout();
			this._panelCode.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this._sourceCode)).BeginInit();
			this._panelCodeSettings.SuspendLayout();
			this._panelDiagram.SuspendLayout();
			((System.Windows.Forms.Control)(this._ruler)).SuspendLayout();
			this._bottomPanelFrame.SuspendLayout();
			this._bottomPanel.SuspendLayout();
			this._binaryTreePanel.SuspendLayout();
			this._treeLayoutPanel.SuspendLayout();
			this._orthogonalLayoutPanel.SuspendLayout();
			this._annealLayoutPanel.SuspendLayout();
			this._rotationPanel.SuspendLayout();
			this._spanTablePannel.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this._dummy1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this._dummy2)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this._dummy3)).BeginInit();
			this._xmlPanel.SuspendLayout();
			this._photoAlbumPanel.SuspendLayout();
			this._controlHostingPanel.SuspendLayout();
			this._findPathPanel.SuspendLayout();
			this._ermPanel.SuspendLayout();
			this._bigRadialPanel.SuspendLayout();
			this._patientPanel.SuspendLayout();
			this._oviewPanel.SuspendLayout();
			this._vesselsPanel.SuspendLayout();
			this._dbPanel.SuspendLayout();
			this._netSamplePanel.SuspendLayout();
			this._dialoguePanel.SuspendLayout();
			this._dragPanel.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this._dragPicture)).BeginInit();
			this._genealogyPanel.SuspendLayout();
			this._graphPanel.SuspendLayout();
			this._clusteredLayoutPanel.SuspendLayout();
			this._layeredLayoutPanel.SuspendLayout();
			this._gridLayoutPanel.SuspendLayout();
			this._springLayoutPanel.SuspendLayout();
			this._leftPanel.SuspendLayout();
			this._selectedPropsLabelFrame.SuspendLayout();
			this._diagramViewPropsLabelFrame.SuspendLayout();
			this._stepsListFrame.SuspendLayout();
			this._examplesLabelFrame.SuspendLayout();
			this.SuspendLayout();
			// 
			// _menuItemExit
			// 
			this._menuItemExit.Index = 10;
			this._menuItemExit.Text = "E&xit";
			this._menuItemExit.Click += new System.EventHandler(this.OnExit);
			// 
			// _menuItemSep1
			// 
			this._menuItemSep1.Index = 6;
			this._menuItemSep1.Text = "-";
			// 
			// _menuItemFile
			// 
			this._menuItemFile.Index = 0;
			this._menuItemFile.MenuItems.AddRange( new System.Windows.Forms.MenuItem[] {
				this._menuItemClear,
				this._menuItemOpen,
				this._menuItemSave,
				this._menuItemSep5,
				this._menuItemImport,
				this._menuItemExport,
				this._menuItemSep1,
				this._menuItemPrintPreview,
				this._menuItemPrint,
				this._menuItemSep2,
				this._menuItemExit} );
			this._menuItemFile.Text = "&File";
			// 
			// _menuItemClear
			// 
			this._menuItemClear.Index = 0;
			this._menuItemClear.Shortcut = System.Windows.Forms.Shortcut.CtrlN;
			this._menuItemClear.Text = "&Clear";
			this._menuItemClear.Click += new System.EventHandler(this.OnClear);
			// 
			// _menuItemOpen
			// 
			this._menuItemOpen.Index = 1;
			this._menuItemOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO;
			this._menuItemOpen.Text = "&Open...";
			this._menuItemOpen.Click += new System.EventHandler(this.OnOpen);
			// 
			// _menuItemSave
			// 
			this._menuItemSave.Index = 2;
			this._menuItemSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS;
			this._menuItemSave.Text = "&Save...";
			this._menuItemSave.Click += new System.EventHandler(this.OnSave);
			// 
			// _menuItemSep5
			// 
			this._menuItemSep5.Index = 3;
			this._menuItemSep5.Text = "-";
			// 
			// _menuItemImport
			// 
			this._menuItemImport.Index = 4;
			this._menuItemImport.MenuItems.AddRange( new System.Windows.Forms.MenuItem[] {
				this._menuItemImportXML,
				this._menuItemImportVisio} );
			this._menuItemImport.Text = "&Import...";
			// 
			// _menuItemImportXML
			// 
			this._menuItemImportXML.Index = 0;
			this._menuItemImportXML.Text = "&XML...";
			this._menuItemImportXML.Click += new System.EventHandler(this._menuItemImportXML_Click);
			// 
			// _menuItemImportVisio
			// 
			this._menuItemImportVisio.Index = 1;
			this._menuItemImportVisio.Text = "&Visio...";
			this._menuItemImportVisio.Click += new System.EventHandler(this._menuItemImportVisio_Click);
			// 
			// _menuItemExport
			// 
			this._menuItemExport.Index = 5;
			this._menuItemExport.MenuItems.AddRange( new System.Windows.Forms.MenuItem[] {
				this._menuItemExportXML,
				this._menuItemExportVisio,
				this._menuItemExportSVG,
				this._menuItemExportPDF} );
			this._menuItemExport.Text = "&Export...";
			// 
			// _menuItemExportXML
			// 
			this._menuItemExportXML.Index = 0;
			this._menuItemExportXML.Text = "&XML...";
			this._menuItemExportXML.Click += new System.EventHandler(this._menuItemExportXML_Click);
			// 
			// _menuItemExportVisio
			// 
			this._menuItemExportVisio.Index = 1;
			this._menuItemExportVisio.Text = "&Visio...";
			this._menuItemExportVisio.Click += new System.EventHandler(this._menuItemExportVisio_Click);
			// 
			// _menuItemExportSVG
			// 
			this._menuItemExportSVG.Index = 2;
			this._menuItemExportSVG.Text = "&SVG...";
			this._menuItemExportSVG.Click += new System.EventHandler(this._menuItemExportSVG_Click);
			// 
			// _menuItemExportPDF
			// 
			this._menuItemExportPDF.Index = 3;
			this._menuItemExportPDF.Text = "&PDF...";
			this._menuItemExportPDF.Click += new System.EventHandler(this._menuItemExportPDF_Click);
			// 
			// _menuItemPrintPreview
			// 
			this._menuItemPrintPreview.Index = 7;
			this._menuItemPrintPreview.Text = "P&rint Preview...";
			this._menuItemPrintPreview.Click += new System.EventHandler(this.OnPrintPreview);
			// 
			// _menuItemPrint
			// 
			this._menuItemPrint.Index = 8;
			this._menuItemPrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP;
			this._menuItemPrint.Text = "&Print";
			this._menuItemPrint.Click += new System.EventHandler(this.OnPrint);
			// 
			// _menuItemSep2
			// 
			this._menuItemSep2.Index = 9;
			this._menuItemSep2.Text = "-";
			// 
			// _mainMenu
			// 
			this._mainMenu.MenuItems.AddRange( new System.Windows.Forms.MenuItem[] {
				this._menuItemFile,
				this._menuItemEdit,
				this._menuItemObject,
				this._menuItemArrow,
				this._menuItemView,
				this._menuItemHelp} );
			// 
			// _menuItemEdit
			// 
			this._menuItemEdit.Index = 1;
			this._menuItemEdit.MenuItems.AddRange( new System.Windows.Forms.MenuItem[] {
				this._menuItemUndo,
				this._menuItemRedo,
				this._menuSep3,
				this._menuCut,
				this._menuCopy,
				this._menuPaste} );
			this._menuItemEdit.Text = "&Edit";
			this._menuItemEdit.Popup += new System.EventHandler(this.OnEditPopup);
			// 
			// _menuItemUndo
			// 
			this._menuItemUndo.Index = 0;
			this._menuItemUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ;
			this._menuItemUndo.Text = "&Undo";
			this._menuItemUndo.Click += new System.EventHandler(this.OnUndo);
			// 
			// _menuItemRedo
			// 
			this._menuItemRedo.Index = 1;
			this._menuItemRedo.Shortcut = System.Windows.Forms.Shortcut.CtrlY;
			this._menuItemRedo.Text = "&Redo";
			this._menuItemRedo.Click += new System.EventHandler(this.OnRedo);
			// 
			// _menuSep3
			// 
			this._menuSep3.Index = 2;
			this._menuSep3.Text = "-";
			// 
			// _menuCut
			// 
			this._menuCut.Index = 3;
			this._menuCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX;
			this._menuCut.Text = "Cu&t";
			this._menuCut.Click += new System.EventHandler(this.OnCut);
			// 
			// _menuCopy
			// 
			this._menuCopy.Index = 4;
			this._menuCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC;
			this._menuCopy.Text = "&Copy";
			this._menuCopy.Click += new System.EventHandler(this.OnCopy);
			// 
			// _menuPaste
			// 
			this._menuPaste.Index = 5;
			this._menuPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV;
			this._menuPaste.Text = "&Paste";
			this._menuPaste.Click += new System.EventHandler(this.OnPaste);
			// 
			// _menuItemObject
			// 
			this._menuItemObject.Index = 2;
			this._menuItemObject.MenuItems.AddRange( new System.Windows.Forms.MenuItem[] {
				this._menuItemDelete,
				this._menuItemSep4,
				this._menuItemGroup,
				this._menuItemUngroup,
				this._menuSep2,
				this._menuUnlock} );
			this._menuItemObject.Text = "&Object";
			this._menuItemObject.Popup += new System.EventHandler(this.OnObjectPopup);
			// 
			// _menuItemDelete
			// 
			this._menuItemDelete.Index = 0;
			this._menuItemDelete.Text = "&Delete";
			this._menuItemDelete.Click += new System.EventHandler(this.OnDelete);
			// 
			// _menuItemSep4
			// 
			this._menuItemSep4.Index = 1;
			this._menuItemSep4.Text = "-";
			// 
			// _menuItemGroup
			// 
			this._menuItemGroup.Index = 2;
			this._menuItemGroup.Shortcut = System.Windows.Forms.Shortcut.CtrlG;
			this._menuItemGroup.Text = "&Group";
			this._menuItemGroup.Click += new System.EventHandler(this.OnGroup);
			// 
			// _menuItemUngroup
			// 
			this._menuItemUngroup.Index = 3;
			this._menuItemUngroup.Shortcut = System.Windows.Forms.Shortcut.CtrlU;
			this._menuItemUngroup.Text = "&Ungroup";
			this._menuItemUngroup.Click += new System.EventHandler(this.OnUngroup);
			// 
			// _menuSep2
			// 
			this._menuSep2.Index = 4;
			this._menuSep2.Text = "-";
			// 
			// _menuUnlock
			// 
			this._menuUnlock.Index = 5;
			this._menuUnlock.Text = "&Unlock All";
			this._menuUnlock.Click += new System.EventHandler(this.OnUnlock);
			// 
			// _menuItemArrow
			// 
			this._menuItemArrow.Index = 3;
			this._menuItemArrow.MenuItems.AddRange( new System.Windows.Forms.MenuItem[] {
				this._menuItemRouteAll} );
			this._menuItemArrow.Text = "&Link";
			// 
			// _menuItemRouteAll
			// 
			this._menuItemRouteAll.Index = 0;
			this._menuItemRouteAll.Text = "&Route All";
			this._menuItemRouteAll.Click += new System.EventHandler(this.OnRouteAll);
			// 
			// _menuItemView
			// 
			this._menuItemView.Index = 4;
			this._menuItemView.MenuItems.AddRange( new System.Windows.Forms.MenuItem[] {
				this._menuItemOverview,
				this._menuItemRuler} );
			this._menuItemView.Text = "&View";
			this._menuItemView.Popup += new System.EventHandler(this.OnViewPopup);
			// 
			// _menuItemOverview
			// 
			this._menuItemOverview.Checked = true;
			this._menuItemOverview.Index = 0;
			this._menuItemOverview.Text = "&Overview";
			this._menuItemOverview.Click += new System.EventHandler(this.OnOverview);
			// 
			// _menuItemRuler
			// 
			this._menuItemRuler.Checked = true;
			this._menuItemRuler.Index = 1;
			this._menuItemRuler.Shortcut = System.Windows.Forms.Shortcut.CtrlR;
			this._menuItemRuler.Text = "&Ruler";
			this._menuItemRuler.Click += new System.EventHandler(this.OnRuler);
			// 
			// _menuItemHelp
			// 
			this._menuItemHelp.Index = 5;
			this._menuItemHelp.MenuItems.AddRange( new System.Windows.Forms.MenuItem[] {
				this._menuItemPurchase,
				this._menuItemSep3,
				this._menuItemAbout} );
			this._menuItemHelp.Text = "&Help";
			// 
			// _menuItemPurchase
			// 
			this._menuItemPurchase.Index = 0;
			this._menuItemPurchase.Text = "&Purchase...";
			this._menuItemPurchase.Click += new System.EventHandler(this.OnPurchaseBtn);
			// 
			// _menuItemSep3
			// 
			this._menuItemSep3.Index = 1;
			this._menuItemSep3.Text = "-";
			// 
			// _menuItemAbout
			// 
			this._menuItemAbout.Index = 2;
			this._menuItemAbout.Text = "&About...";
			this._menuItemAbout.Click += new System.EventHandler(this.OnAbout);
			// 
			// _descriptionPanel
			// 
			this._descriptionPanel.Controls.Add(this._purchaseBtnBig);
			this._descriptionPanel.Controls.Add(this._description);
			this._descriptionPanel.Dock = System.Windows.Forms.DockStyle.Top;
			this._descriptionPanel.Location = new System.Drawing.Point(0, 0);
			this._descriptionPanel.Name = "_descriptionPanel";
			this._descriptionPanel.Size = new System.Drawing.Size(768, 82);
			this._descriptionPanel.TabIndex = 0;
			// 
			// _purchaseBtnBig
			// 
			this._purchaseBtnBig.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this._purchaseBtnBig.BackColor = System.Drawing.Color.PaleGreen;
			this._purchaseBtnBig.Location = new System.Drawing.Point(694, 0);
			this._purchaseBtnBig.Name = "_purchaseBtnBig";
			this._purchaseBtnBig.Size = new System.Drawing.Size(72, 64);
			this._purchaseBtnBig.TabIndex = 2;
			this._purchaseBtnBig.Text = "&Purchase...";
			this._purchaseBtnBig.UseVisualStyleBackColor = false;
			this._purchaseBtnBig.Click += new System.EventHandler(this.OnPurchaseBtn);
			// 
			// _description
			// 
			this._description.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this._description.Enabled = true;
			this._description.Location = new System.Drawing.Point(0, 0);
			this._description.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("_description.OcxState")));
			this._description.Size = new System.Drawing.Size(684, 82);
			this._description.TabIndex = 5;
			// 
			// _mainSplitter
			// 
			this._mainSplitter.Dock = System.Windows.Forms.DockStyle.Top;
			this._mainSplitter.Location = new System.Drawing.Point(0, 82);
			this._mainSplitter.MinExtra = 0;
			this._mainSplitter.MinSize = 0;
			this._mainSplitter.Name = "_mainSplitter";
			this._mainSplitter.Size = new System.Drawing.Size(768, 3);
			this._mainSplitter.TabIndex = 1;
			this._mainSplitter.TabStop = false;
			// 
			// _mainPanel
			// 
			this._mainPanel.Controls.Add(this._topPanelFrame);
			this._mainPanel.Controls.Add(this._vSplitter2);
			this._mainPanel.Controls.Add(this._bottomPanelFrame);
			this._mainPanel.Controls.Add(this._hSplitter);
			this._mainPanel.Controls.Add(this._leftPanel);
			this._mainPanel.Dock = System.Windows.Forms.DockStyle.Fill;
			this._mainPanel.Location = new System.Drawing.Point(0, 85);
			this._mainPanel.Name = "_mainPanel";
			this._mainPanel.Size = new System.Drawing.Size(768, 433);
			this._mainPanel.TabIndex = 2;
			// 
			// _topPanelFrame
			// 
			this._topPanelFrame.BackColor = System.Drawing.Color.Gray;
			this._topPanelFrame.Controls.Add(this._tab);
			this._topPanelFrame.Controls.Add(this._topPanel);
			this._topPanelFrame.Dock = System.Windows.Forms.DockStyle.Fill;
			this._topPanelFrame.Location = new System.Drawing.Point(220, 0);
			this._topPanelFrame.Name = "_topPanelFrame";
			this._topPanelFrame.Size = new System.Drawing.Size(548, 333);
			this._topPanelFrame.TabIndex = 7;
			// 
			// _tab
			// 
			this._tab.BackColor = System.Drawing.SystemColors.Control;
			this._tab.Dock = System.Windows.Forms.DockStyle.Bottom;
			this._tab.ForeColor = System.Drawing.Color.Gray;
			this._tab.ImageList = this._tabImages;
			this._tab.Location = new System.Drawing.Point(0, 311);
			this._tab.Name = "_tab";
			this._tab.SelectedIndex = 0;
			this._tab.Size = new System.Drawing.Size(548, 22);
			this._tab.TabIndex = 5;
			this._tab.Text = "tabList1";
			this._tab.TextColor = System.Drawing.SystemColors.ControlText;
			this._tab.SelectedIndexChanged += new System.EventHandler(this._tab_SelectedIndexChanged);
			// 
			// _tabImages
			// 
			this._tabImages.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_tabImages.ImageStream")));
			this._tabImages.TransparentColor = System.Drawing.Color.Transparent;
			this._tabImages.Images.SetKeyName(0, "");
			this._tabImages.Images.SetKeyName(1, "");
			// 
			// _topPanel
			// 
			this._topPanel.AllowDrop = true;
			this._topPanel.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this._topPanel.BackColor = System.Drawing.SystemColors.Control;
			this._topPanel.Controls.Add(this._panelCode);
			this._topPanel.Controls.Add(this._panelDiagram);
			this._topPanel.Location = new System.Drawing.Point(1, 1);
			this._topPanel.Name = "_topPanel";
			this._topPanel.Size = new System.Drawing.Size(546, 310);
			this._topPanel.TabIndex = 12;
			// 
			// _panelCode
			// 
			this._panelCode.Controls.Add(this._sourceCode);
			this._panelCode.Controls.Add(this._line);
			this._panelCode.Controls.Add(this._panelCodeSettings);
			this._panelCode.Dock = System.Windows.Forms.DockStyle.Fill;
			this._panelCode.Location = new System.Drawing.Point(0, 0);
			this._panelCode.Name = "_panelCode";
			this._panelCode.Padding = new System.Windows.Forms.Padding(2);
			this._panelCode.Size = new System.Drawing.Size(546, 310);
			this._panelCode.TabIndex = 7;
			this._panelCode.Visible = false;
			// 
			// _sourceCode
			// 
			this._sourceCode.Dock = System.Windows.Forms.DockStyle.Fill;
			this._sourceCode.Enabled = true;
			this._sourceCode.Location = new System.Drawing.Point(2, 39);
			this._sourceCode.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("_sourceCode.OcxState")));
			this._sourceCode.Size = new System.Drawing.Size(542, 269);
			this._sourceCode.TabIndex = 0;
			// 
			// _line
			// 
			this._line.BackColor = System.Drawing.Color.Gray;
			this._line.Dock = System.Windows.Forms.DockStyle.Top;
			this._line.Location = new System.Drawing.Point(2, 38);
			this._line.Name = "_line";
			this._line.Size = new System.Drawing.Size(542, 1);
			this._line.TabIndex = 5;
			// 
			// _panelCodeSettings
			// 
			this._panelCodeSettings.Controls.Add(this._btnCopySource);
			this._panelCodeSettings.Controls.Add(this._languageCombo);
			this._panelCodeSettings.Controls.Add(this._languageLabel);
			this._panelCodeSettings.Controls.Add(this._btnShow);
			this._panelCodeSettings.Dock = System.Windows.Forms.DockStyle.Top;
			this._panelCodeSettings.Location = new System.Drawing.Point(2, 2);
			this._panelCodeSettings.Name = "_panelCodeSettings";
			this._panelCodeSettings.Size = new System.Drawing.Size(542, 36);
			this._panelCodeSettings.TabIndex = 4;
			// 
			// _btnCopySource
			// 
			this._btnCopySource.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this._btnCopySource.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this._btnCopySource.Location = new System.Drawing.Point(430, 8);
			this._btnCopySource.Name = "_btnCopySource";
			this._btnCopySource.Size = new System.Drawing.Size(104, 21);
			this._btnCopySource.TabIndex = 3;
			this._btnCopySource.Text = "Copy to Clipboard";
			this._btnCopySource.Click += new System.EventHandler(this.OnCopySourceBtn);
			// 
			// _languageCombo
			// 
			this._languageCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._languageCombo.Items.AddRange( new object[] {
				"C#",
				"VB.NET"} );
			this._languageCombo.Location = new System.Drawing.Point(72, 8);
			this._languageCombo.Name = "_languageCombo";
			this._languageCombo.Size = new System.Drawing.Size(120, 21);
			this._languageCombo.TabIndex = 2;
			this._languageCombo.SelectedIndexChanged += new System.EventHandler(this.OnLanguageChanged);
			// 
			// _languageLabel
			// 
			this._languageLabel.Location = new System.Drawing.Point(8, 10);
			this._languageLabel.Name = "_languageLabel";
			this._languageLabel.Size = new System.Drawing.Size(64, 16);
			this._languageLabel.TabIndex = 1;
			this._languageLabel.Text = "Language:";
			// 
			// _btnShow
			// 
			this._btnShow.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this._btnShow.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this._btnShow.Location = new System.Drawing.Point(368, 8);
			this._btnShow.Name = "_btnShow";
			this._btnShow.Size = new System.Drawing.Size(48, 21);
			this._btnShow.TabIndex = 3;
			this._btnShow.Text = "Show";
			this._btnShow.Click += new System.EventHandler(this.OnShowBtn);
			// 
			// _panelDiagram
			// 
			this._panelDiagram.Controls.Add(this._ruler);
			this._panelDiagram.Controls.Add(this._toolBar);
			this._panelDiagram.Dock = System.Windows.Forms.DockStyle.Fill;
			this._panelDiagram.Location = new System.Drawing.Point(0, 0);
			this._panelDiagram.Name = "_panelDiagram";
			this._panelDiagram.Padding = new System.Windows.Forms.Padding(2);
			this._panelDiagram.Size = new System.Drawing.Size(546, 310);
			this._panelDiagram.TabIndex = 6;
			// 
			// _ruler
			// 
			this._ruler.AllowDrop = true;
			this._ruler.BackColor = System.Drawing.Color.White;
			this._ruler.ContextMenu = this._menuRuler;
			this._ruler.Controls.Add(this._diagramView);
			this._ruler.Dock = System.Windows.Forms.DockStyle.Fill;
			this._ruler.Font = new System.Drawing.Font("Microsoft Sans Serif", 6F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this._ruler.ForeColor = System.Drawing.Color.Gray;
			this._ruler.Location = new System.Drawing.Point(2, 30);
			this._ruler.Name = "_ruler";
			this._ruler.ShowIcon = false;
			this._ruler.Size = new System.Drawing.Size(542, 278);
			this._ruler.TabIndex = 0;
			this._ruler.TextColor = System.Drawing.SystemColors.ControlText;
			// 
			// _menuRuler
			// 
			this._menuRuler.MenuItems.AddRange( new System.Windows.Forms.MenuItem[] {
				this._menuMillimeters,
				this._menuPixels,
				this._menuInches,
				this._menuPoints,
				this._menuSep1,
				this._menuPercents} );
			this._menuRuler.Popup += new System.EventHandler(this.OnMenuRulerPopup);
			// 
			// _menuMillimeters
			// 
			this._menuMillimeters.Index = 0;
			this._menuMillimeters.Text = "&Millimeters";
			this._menuMillimeters.Click += new System.EventHandler(this.OnMillimeters);
			// 
			// _menuPixels
			// 
			this._menuPixels.Index = 1;
			this._menuPixels.Text = "&Pixels";
			this._menuPixels.Click += new System.EventHandler(this.OnPixels);
			// 
			// _menuInches
			// 
			this._menuInches.Index = 2;
			this._menuInches.Text = "&Inches";
			this._menuInches.Click += new System.EventHandler(this.OnInches);
			// 
			// _menuPoints
			// 
			this._menuPoints.Index = 3;
			this._menuPoints.Text = "&Points";
			this._menuPoints.Click += new System.EventHandler(this.OnPoints);
			// 
			// _menuSep1
			// 
			this._menuSep1.Index = 4;
			this._menuSep1.Text = "-";
			// 
			// _menuPercents
			// 
			this._menuPercents.Index = 5;
			this._menuPercents.Text = "Pe&rcents";
			this._menuPercents.Click += new System.EventHandler(this.OnPercents);
			// 
			// _diagramView
			// 
			this._diagramView.AllowDrop = true;
			this._diagramView.ControlMouseAction = MindFusion.Diagramming.ControlMouseAction.SelectNode;
			this._diagramView.Diagram = this._diagram;
			this._diagramView.Dock = System.Windows.Forms.DockStyle.Fill;
			this._diagramView.Location = new System.Drawing.Point(18, 18);
			this._diagramView.Name = "_diagramView";
			this._diagramView.Size = new System.Drawing.Size(524, 260);
			this._diagramView.TabIndex = 1;
			this._diagramView.Text = "diagramView1";
			this._diagramView.DeserializeControl += new MindFusion.Diagramming.WinForms.ControlNodeEventHandler(this.diagramView_DeserializeControl);
			this._diagramView.DragOver += new System.Windows.Forms.DragEventHandler(this.diagramView_DragOver);
			this._diagramView.DragDrop += new System.Windows.Forms.DragEventHandler(this.diagramView_DragDrop);
			this._diagramView.SerializeControl += new MindFusion.Diagramming.WinForms.ControlNodeEventHandler(this.diagramView_SerializeControl);
			this._diagramView.PaintControl += new MindFusion.Diagramming.WinForms.PaintControlEventHandler(this.diagramView_PaintControl);
			// 
			// _diagram
			// 
			this._diagram.TableRowHeight = 5F;
			this._diagram.DrawLink += new MindFusion.Diagramming.DrawLinkEventHandler(this.diagram_DrawLink);
			this._diagram.TreeCollapsed += new MindFusion.Diagramming.NodeEventHandler(this.diagram_TreeCollapsed);
			this._diagram.CellClicked += new MindFusion.Diagramming.CellEventHandler(this.diagram_CellClicked);
			this._diagram.NodeDeactivated += new MindFusion.Diagramming.NodeEventHandler(this.diagram_NodeDeactivated);
			this._diagram.NodeActivated += new MindFusion.Diagramming.NodeEventHandler(this.diagram_NodeActivated);
			this._diagram.LinkActivated += new MindFusion.Diagramming.LinkEventHandler(this.diagram_LinkActivated);
			this._diagram.NodeDeleting += new MindFusion.Diagramming.NodeValidationEventHandler(this.diagram_NodeDeleting);
			this._diagram.DrawNode += new MindFusion.Diagramming.DrawNodeEventHandler(this.diagram_DrawNode);
			this._diagram.LinkCreated += new MindFusion.Diagramming.LinkEventHandler(this.diagram_LinkCreated);
			this._diagram.CellTextEditing += new MindFusion.Diagramming.CellValidationEventHandler(this.diagram_CellTextEditing);
			this._diagram.Clicked += new MindFusion.Diagramming.DiagramEventHandler(this.diagram_Clicked);
			this._diagram.LinkDeactivated += new MindFusion.Diagramming.LinkEventHandler(this.diagram_LinkDeactivated);
			this._diagram.NodeDoubleClicked += new MindFusion.Diagramming.NodeEventHandler(this.diagram_NodeDoubleClicked);
			this._diagram.NodeClicked += new MindFusion.Diagramming.NodeEventHandler(this.diagram_NodeClicked);
			this._diagram.TreeExpanded += new MindFusion.Diagramming.NodeEventHandler(this.diagram_TreeExpanded);
			this._diagram.LinkCreating += new MindFusion.Diagramming.LinkValidationEventHandler(this.diagram_LinkCreating);
			this._diagram.SelectionChanged += new System.EventHandler(this.diagram_SelectionChanged);
			this._diagram.NodeCreated += new MindFusion.Diagramming.NodeEventHandler(this.diagram_NodeCreated);
			// 
			// _toolBar
			// 
			this._toolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat;
			this._toolBar.Buttons.AddRange( new System.Windows.Forms.ToolBarButton[] {
				this._toolBarZoomIn,
				this._toolBarZoomOut,
				this._toolBarNoZoom,
				this._toolBarSep2,
				this._toolBarNodes,
				this._toolBarTables,
				this._toolBarControls,
				this._toolBarContainers,
				this._toolBarSep3,
				this._toolBarGrid,
				this._toolBarStep4,
				this._toolBarShadows,
				this._toolBarEmboss} );
			this._toolBar.DropDownArrows = true;
			this._toolBar.ImageList = this._toolImages;
			this._toolBar.Location = new System.Drawing.Point(2, 2);
			this._toolBar.Name = "_toolBar";
			this._toolBar.ShowToolTips = true;
			this._toolBar.Size = new System.Drawing.Size(542, 28);
			this._toolBar.TabIndex = 3;
			this._toolBar.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this._toolBar_ButtonClick);
			// 
			// _toolBarZoomIn
			// 
			this._toolBarZoomIn.ImageIndex = 0;
			this._toolBarZoomIn.Name = "_toolBarZoomIn";
			this._toolBarZoomIn.ToolTipText = "Zoom In";
			// 
			// _toolBarZoomOut
			// 
			this._toolBarZoomOut.ImageIndex = 1;
			this._toolBarZoomOut.Name = "_toolBarZoomOut";
			this._toolBarZoomOut.ToolTipText = "Zoom Out";
			// 
			// _toolBarNoZoom
			// 
			this._toolBarNoZoom.ImageIndex = 2;
			this._toolBarNoZoom.Name = "_toolBarNoZoom";
			this._toolBarNoZoom.ToolTipText = "No Zoom";
			// 
			// _toolBarSep2
			// 
			this._toolBarSep2.Name = "_toolBarSep2";
			this._toolBarSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// _toolBarNodes
			// 
			this._toolBarNodes.ImageIndex = 3;
			this._toolBarNodes.Name = "_toolBarNodes";
			this._toolBarNodes.ToolTipText = "Create Shape Nodes";
			// 
			// _toolBarTables
			// 
			this._toolBarTables.ImageIndex = 4;
			this._toolBarTables.Name = "_toolBarTables";
			this._toolBarTables.ToolTipText = "Create Tables";
			// 
			// _toolBarControls
			// 
			this._toolBarControls.ImageIndex = 5;
			this._toolBarControls.Name = "_toolBarControls";
			this._toolBarControls.ToolTipText = "Create Controls";
			// 
			// _toolBarContainers
			// 
			this._toolBarContainers.ImageIndex = 6;
			this._toolBarContainers.Name = "_toolBarContainers";
			this._toolBarContainers.ToolTipText = "Create Containers";
			// 
			// _toolBarSep3
			// 
			this._toolBarSep3.Name = "_toolBarSep3";
			this._toolBarSep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// _toolBarGrid
			// 
			this._toolBarGrid.ImageIndex = 7;
			this._toolBarGrid.Name = "_toolBarGrid";
			this._toolBarGrid.ToolTipText = "Toggle Grid";
			// 
			// _toolBarStep4
			// 
			this._toolBarStep4.Name = "_toolBarStep4";
			this._toolBarStep4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// _toolBarShadows
			// 
			this._toolBarShadows.ImageIndex = 8;
			this._toolBarShadows.Name = "_toolBarShadows";
			this._toolBarShadows.Pushed = true;
			this._toolBarShadows.ToolTipText = "Toggle Shadow Effects";
			// 
			// _toolBarEmboss
			// 
			this._toolBarEmboss.ImageIndex = 9;
			this._toolBarEmboss.Name = "_toolBarEmboss";
			this._toolBarEmboss.Pushed = true;
			this._toolBarEmboss.ToolTipText = "Toggle Emboss Effects";
			// 
			// _toolImages
			// 
			this._toolImages.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_toolImages.ImageStream")));
			this._toolImages.TransparentColor = System.Drawing.Color.Transparent;
			this._toolImages.Images.SetKeyName(0, "");
			this._toolImages.Images.SetKeyName(1, "");
			this._toolImages.Images.SetKeyName(2, "");
			this._toolImages.Images.SetKeyName(3, "");
			this._toolImages.Images.SetKeyName(4, "");
			this._toolImages.Images.SetKeyName(5, "");
			this._toolImages.Images.SetKeyName(6, "");
			this._toolImages.Images.SetKeyName(7, "");
			this._toolImages.Images.SetKeyName(8, "");
			this._toolImages.Images.SetKeyName(9, "");
			// 
			// _vSplitter2
			// 
			this._vSplitter2.Dock = System.Windows.Forms.DockStyle.Bottom;
			this._vSplitter2.Location = new System.Drawing.Point(220, 333);
			this._vSplitter2.MinExtra = 0;
			this._vSplitter2.MinSize = 0;
			this._vSplitter2.Name = "_vSplitter2";
			this._vSplitter2.Size = new System.Drawing.Size(548, 5);
			this._vSplitter2.TabIndex = 11;
			this._vSplitter2.TabStop = false;
			this._vSplitter2.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.OnSplitterMoved);
			// 
			// _bottomPanelFrame
			// 
			this._bottomPanelFrame.BackColor = System.Drawing.Color.Gray;
			this._bottomPanelFrame.Controls.Add(this._bottomPanel);
			this._bottomPanelFrame.Dock = System.Windows.Forms.DockStyle.Bottom;
			this._bottomPanelFrame.Location = new System.Drawing.Point(220, 338);
			this._bottomPanelFrame.Name = "_bottomPanelFrame";
			this._bottomPanelFrame.Size = new System.Drawing.Size(548, 95);
			this._bottomPanelFrame.TabIndex = 10;
			// 
			// _bottomPanel
			// 
			this._bottomPanel.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this._bottomPanel.BackColor = System.Drawing.SystemColors.Control;
			this._bottomPanel.Controls.Add(this._binaryTreePanel);
			this._bottomPanel.Controls.Add(this._treeLayoutPanel);
			this._bottomPanel.Controls.Add(this._orthogonalLayoutPanel);
			this._bottomPanel.Controls.Add(this._annealLayoutPanel);
			this._bottomPanel.Controls.Add(this._rotationPanel);
			this._bottomPanel.Controls.Add(this._spanTablePannel);
			this._bottomPanel.Controls.Add(this._xmlPanel);
			this._bottomPanel.Controls.Add(this._photoAlbumPanel);
			this._bottomPanel.Controls.Add(this._controlHostingPanel);
			this._bottomPanel.Controls.Add(this._findPathPanel);
			this._bottomPanel.Controls.Add(this._ermPanel);
			this._bottomPanel.Controls.Add(this._bigRadialPanel);
			this._bottomPanel.Controls.Add(this._patientPanel);
			this._bottomPanel.Controls.Add(this._oviewPanel);
			this._bottomPanel.Controls.Add(this._vesselsPanel);
			this._bottomPanel.Controls.Add(this._dbPanel);
			this._bottomPanel.Controls.Add(this._netSamplePanel);
			this._bottomPanel.Controls.Add(this._dialoguePanel);
			this._bottomPanel.Controls.Add(this._dragPanel);
			this._bottomPanel.Controls.Add(this._genealogyPanel);
			this._bottomPanel.Controls.Add(this._graphPanel);
			this._bottomPanel.Controls.Add(this._clusteredLayoutPanel);
			this._bottomPanel.Controls.Add(this._layeredLayoutPanel);
			this._bottomPanel.Controls.Add(this._gridLayoutPanel);
			this._bottomPanel.Controls.Add(this._springLayoutPanel);
			this._bottomPanel.ForeColor = System.Drawing.SystemColors.WindowText;
			this._bottomPanel.Location = new System.Drawing.Point(1, 1);
			this._bottomPanel.Name = "_bottomPanel";
			this._bottomPanel.Size = new System.Drawing.Size(546, 93);
			this._bottomPanel.TabIndex = 10;
			// 
			// _binaryTreePanel
			// 
			this._binaryTreePanel.Controls.Add(this._balanceLabel);
			this._binaryTreePanel.Controls.Add(this._balanceCombo);
			this._binaryTreePanel.Controls.Add(this._layoutBtn9);
			this._binaryTreePanel.Location = new System.Drawing.Point(208, 8);
			this._binaryTreePanel.Name = "_binaryTreePanel";
			this._binaryTreePanel.Size = new System.Drawing.Size(200, 80);
			this._binaryTreePanel.TabIndex = 50;
			// 
			// _balanceLabel
			// 
			this._balanceLabel.Location = new System.Drawing.Point(6, 9);
			this._balanceLabel.Name = "_balanceLabel";
			this._balanceLabel.Size = new System.Drawing.Size(107, 25);
			this._balanceLabel.TabIndex = 4;
			this._balanceLabel.Text = "Balance";
			// 
			// _balanceCombo
			// 
			this._balanceCombo.BackColor = System.Drawing.SystemColors.Info;
			this._balanceCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._balanceCombo.Items.AddRange( new object[] {
				"Original",
				"Left-heavy",
				"Right-heavy"} );
			this._balanceCombo.Location = new System.Drawing.Point(6, 35);
			this._balanceCombo.Name = "_balanceCombo";
			this._balanceCombo.Size = new System.Drawing.Size(130, 21);
			this._balanceCombo.TabIndex = 3;
			// 
			// _layoutBtn9
			// 
			this._layoutBtn9.Location = new System.Drawing.Point(147, 8);
			this._layoutBtn9.Name = "_layoutBtn9";
			this._layoutBtn9.Size = new System.Drawing.Size(70, 62);
			this._layoutBtn9.TabIndex = 1;
			this._layoutBtn9.Text = "Layout";
			this._layoutBtn9.Click += new System.EventHandler(this._layoutBtn9_Click);
			// 
			// _treeLayoutPanel
			// 
			this._treeLayoutPanel.Controls.Add(this._keepGroupsCheck1);
			this._treeLayoutPanel.Controls.Add(this._layoutBtn);
			this._treeLayoutPanel.Controls.Add(this._levelSpacingEdit);
			this._treeLayoutPanel.Controls.Add(this._levelSpacingLabel);
			this._treeLayoutPanel.Controls.Add(this._directionLabel);
			this._treeLayoutPanel.Controls.Add(this._typeCombo);
			this._treeLayoutPanel.Controls.Add(this._typeLabel);
			this._treeLayoutPanel.Controls.Add(this._directionCombo);
			this._treeLayoutPanel.Controls.Add(this._arrowsLabel);
			this._treeLayoutPanel.Controls.Add(this._arrowsCombo);
			this._treeLayoutPanel.Controls.Add(this._itemSpacingLabel);
			this._treeLayoutPanel.Controls.Add(this._itemSpacingEdit);
			this._treeLayoutPanel.Controls.Add(this._keepRootCheck);
			this._treeLayoutPanel.Controls.Add(this._minAreaCheck);
			this._treeLayoutPanel.Location = new System.Drawing.Point(8, 8);
			this._treeLayoutPanel.Name = "_treeLayoutPanel";
			this._treeLayoutPanel.Size = new System.Drawing.Size(624, 88);
			this._treeLayoutPanel.TabIndex = 11;
			// 
			// _keepGroupsCheck1
			// 
			this._keepGroupsCheck1.Location = new System.Drawing.Point(8, 64);
			this._keepGroupsCheck1.Name = "_keepGroupsCheck1";
			this._keepGroupsCheck1.Size = new System.Drawing.Size(128, 16);
			this._keepGroupsCheck1.TabIndex = 6;
			this._keepGroupsCheck1.Text = "Keep groups";
			// 
			// _layoutBtn
			// 
			this._layoutBtn.Location = new System.Drawing.Point(581, 9);
			this._layoutBtn.Name = "_layoutBtn";
			this._layoutBtn.Size = new System.Drawing.Size(70, 62);
			this._layoutBtn.TabIndex = 5;
			this._layoutBtn.Text = "Layout";
			this._layoutBtn.Click += new System.EventHandler(this.OnLayoutBtn);
			// 
			// _levelSpacingEdit
			// 
			this._levelSpacingEdit.BackColor = System.Drawing.SystemColors.Info;
			this._levelSpacingEdit.Location = new System.Drawing.Point(522, 9);
			this._levelSpacingEdit.Name = "_levelSpacingEdit";
			this._levelSpacingEdit.Size = new System.Drawing.Size(51, 20);
			this._levelSpacingEdit.TabIndex = 4;
			this._levelSpacingEdit.Text = "10";
			// 
			// _levelSpacingLabel
			// 
			this._levelSpacingLabel.Location = new System.Drawing.Point(418, 9);
			this._levelSpacingLabel.Name = "_levelSpacingLabel";
			this._levelSpacingLabel.Size = new System.Drawing.Size(94, 25);
			this._levelSpacingLabel.TabIndex = 3;
			this._levelSpacingLabel.Text = "Level spacing";
			// 
			// _directionLabel
			// 
			this._directionLabel.Location = new System.Drawing.Point(145, 9);
			this._directionLabel.Name = "_directionLabel";
			this._directionLabel.Size = new System.Drawing.Size(107, 25);
			this._directionLabel.TabIndex = 2;
			this._directionLabel.Text = "Direction";
			// 
			// _typeCombo
			// 
			this._typeCombo.BackColor = System.Drawing.SystemColors.Info;
			this._typeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._typeCombo.Items.AddRange( new object[] {
				"Bordered",
				"Centralized",
				"Radial"} );
			this._typeCombo.Location = new System.Drawing.Point(8, 35);
			this._typeCombo.Name = "_typeCombo";
			this._typeCombo.Size = new System.Drawing.Size(130, 21);
			this._typeCombo.TabIndex = 1;
			// 
			// _typeLabel
			// 
			this._typeLabel.Location = new System.Drawing.Point(8, 9);
			this._typeLabel.Name = "_typeLabel";
			this._typeLabel.Size = new System.Drawing.Size(77, 26);
			this._typeLabel.TabIndex = 0;
			this._typeLabel.Text = "Type";
			// 
			// _directionCombo
			// 
			this._directionCombo.BackColor = System.Drawing.SystemColors.Info;
			this._directionCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._directionCombo.Items.AddRange( new object[] {
				"Top-to-bottom",
				"Bottom-to-top",
				"Left-to-right",
				"Right-to-left"} );
			this._directionCombo.Location = new System.Drawing.Point(145, 35);
			this._directionCombo.Name = "_directionCombo";
			this._directionCombo.Size = new System.Drawing.Size(130, 21);
			this._directionCombo.TabIndex = 1;
			// 
			// _arrowsLabel
			// 
			this._arrowsLabel.Location = new System.Drawing.Point(281, 9);
			this._arrowsLabel.Name = "_arrowsLabel";
			this._arrowsLabel.Size = new System.Drawing.Size(107, 25);
			this._arrowsLabel.TabIndex = 2;
			this._arrowsLabel.Text = "Arrows";
			// 
			// _arrowsCombo
			// 
			this._arrowsCombo.BackColor = System.Drawing.SystemColors.Info;
			this._arrowsCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._arrowsCombo.Items.AddRange( new object[] {
				"Straight",
				"Perpendicular-2",
				"Perpendicular-3",
				"Rounded"} );
			this._arrowsCombo.Location = new System.Drawing.Point(281, 35);
			this._arrowsCombo.Name = "_arrowsCombo";
			this._arrowsCombo.Size = new System.Drawing.Size(131, 21);
			this._arrowsCombo.TabIndex = 1;
			// 
			// _itemSpacingLabel
			// 
			this._itemSpacingLabel.Location = new System.Drawing.Point(418, 44);
			this._itemSpacingLabel.Name = "_itemSpacingLabel";
			this._itemSpacingLabel.Size = new System.Drawing.Size(94, 26);
			this._itemSpacingLabel.TabIndex = 3;
			this._itemSpacingLabel.Text = "Item spacing";
			// 
			// _itemSpacingEdit
			// 
			this._itemSpacingEdit.BackColor = System.Drawing.SystemColors.Info;
			this._itemSpacingEdit.Location = new System.Drawing.Point(522, 44);
			this._itemSpacingEdit.Name = "_itemSpacingEdit";
			this._itemSpacingEdit.Size = new System.Drawing.Size(51, 20);
			this._itemSpacingEdit.TabIndex = 4;
			this._itemSpacingEdit.Text = "10";
			// 
			// _keepRootCheck
			// 
			this._keepRootCheck.Location = new System.Drawing.Point(144, 64);
			this._keepRootCheck.Name = "_keepRootCheck";
			this._keepRootCheck.Size = new System.Drawing.Size(128, 16);
			this._keepRootCheck.TabIndex = 6;
			this._keepRootCheck.Text = "Keep root position";
			// 
			// _minAreaCheck
			// 
			this._minAreaCheck.Location = new System.Drawing.Point(280, 64);
			this._minAreaCheck.Name = "_minAreaCheck";
			this._minAreaCheck.Size = new System.Drawing.Size(128, 16);
			this._minAreaCheck.TabIndex = 6;
			this._minAreaCheck.Text = "Minimal area";
			// 
			// _orthogonalLayoutPanel
			// 
			this._orthogonalLayoutPanel.Controls.Add(this._layoutBtn8);
			this._orthogonalLayoutPanel.Location = new System.Drawing.Point(32, 32);
			this._orthogonalLayoutPanel.Name = "_orthogonalLayoutPanel";
			this._orthogonalLayoutPanel.Size = new System.Drawing.Size(88, 80);
			this._orthogonalLayoutPanel.TabIndex = 19;
			// 
			// _layoutBtn8
			// 
			this._layoutBtn8.Location = new System.Drawing.Point(8, 8);
			this._layoutBtn8.Name = "_layoutBtn8";
			this._layoutBtn8.Size = new System.Drawing.Size(70, 62);
			this._layoutBtn8.TabIndex = 5;
			this._layoutBtn8.Text = "Layout";
			this._layoutBtn8.Click += new System.EventHandler(this._layoutBtn8_Click);
			// 
			// _annealLayoutPanel
			// 
			this._annealLayoutPanel.Controls.Add(this._layoutBtn7);
			this._annealLayoutPanel.Controls.Add(this._loadGraphBtn1);
			this._annealLayoutPanel.Controls.Add(this._loadGraphBtn2);
			this._annealLayoutPanel.Controls.Add(this._loadGraphBtn3);
			this._annealLayoutPanel.Controls.Add(this._loadGraphBtn4);
			this._annealLayoutPanel.Location = new System.Drawing.Point(8, 8);
			this._annealLayoutPanel.Name = "_annealLayoutPanel";
			this._annealLayoutPanel.Size = new System.Drawing.Size(688, 80);
			this._annealLayoutPanel.TabIndex = 18;
			// 
			// _layoutBtn7
			// 
			this._layoutBtn7.Location = new System.Drawing.Point(336, 8);
			this._layoutBtn7.Name = "_layoutBtn7";
			this._layoutBtn7.Size = new System.Drawing.Size(70, 62);
			this._layoutBtn7.TabIndex = 5;
			this._layoutBtn7.Text = "Layout";
			this._layoutBtn7.Click += new System.EventHandler(this.OnLayoutBtn7);
			// 
			// _loadGraphBtn1
			// 
			this._loadGraphBtn1.Location = new System.Drawing.Point(8, 8);
			this._loadGraphBtn1.Name = "_loadGraphBtn1";
			this._loadGraphBtn1.Size = new System.Drawing.Size(70, 62);
			this._loadGraphBtn1.TabIndex = 5;
			this._loadGraphBtn1.Text = "Load Graph A";
			this._loadGraphBtn1.Click += new System.EventHandler(this.OnLoadGraphBtn1);
			// 
			// _loadGraphBtn2
			// 
			this._loadGraphBtn2.Location = new System.Drawing.Point(88, 8);
			this._loadGraphBtn2.Name = "_loadGraphBtn2";
			this._loadGraphBtn2.Size = new System.Drawing.Size(70, 62);
			this._loadGraphBtn2.TabIndex = 5;
			this._loadGraphBtn2.Text = "Load Graph B";
			this._loadGraphBtn2.Click += new System.EventHandler(this.OnLoadGraphBtn2);
			// 
			// _loadGraphBtn3
			// 
			this._loadGraphBtn3.Location = new System.Drawing.Point(168, 8);
			this._loadGraphBtn3.Name = "_loadGraphBtn3";
			this._loadGraphBtn3.Size = new System.Drawing.Size(70, 62);
			this._loadGraphBtn3.TabIndex = 5;
			this._loadGraphBtn3.Text = "Load Graph C";
			this._loadGraphBtn3.Click += new System.EventHandler(this.OnLoadGraphBtn3);
			// 
			// _loadGraphBtn4
			// 
			this._loadGraphBtn4.Location = new System.Drawing.Point(248, 8);
			this._loadGraphBtn4.Name = "_loadGraphBtn4";
			this._loadGraphBtn4.Size = new System.Drawing.Size(70, 62);
			this._loadGraphBtn4.TabIndex = 5;
			this._loadGraphBtn4.Text = "Load Graph D";
			this._loadGraphBtn4.Click += new System.EventHandler(this.OnLoadGraphBtn4);
			// 
			// _rotationPanel
			// 
			this._rotationPanel.Controls.Add(this._picture10);
			this._rotationPanel.Controls.Add(this._picture14);
			this._rotationPanel.Controls.Add(this._picture13);
			this._rotationPanel.Controls.Add(this._picture12);
			this._rotationPanel.Controls.Add(this._picture11);
			this._rotationPanel.Controls.Add(this._picture1);
			this._rotationPanel.Controls.Add(this._picture2);
			this._rotationPanel.Controls.Add(this._picture3);
			this._rotationPanel.Controls.Add(this._picture4);
			this._rotationPanel.Controls.Add(this._picture5);
			this._rotationPanel.Controls.Add(this._picture6);
			this._rotationPanel.Controls.Add(this._picture7);
			this._rotationPanel.Controls.Add(this._picture8);
			this._rotationPanel.Controls.Add(this._picture9);
			this._rotationPanel.Controls.Add(this._label14);
			this._rotationPanel.Controls.Add(this._label13);
			this._rotationPanel.Controls.Add(this._label12);
			this._rotationPanel.Controls.Add(this._label11);
			this._rotationPanel.Controls.Add(this._label10);
			this._rotationPanel.Controls.Add(this._label1);
			this._rotationPanel.Controls.Add(this._label2);
			this._rotationPanel.Controls.Add(this._label3);
			this._rotationPanel.Controls.Add(this._label4);
			this._rotationPanel.Controls.Add(this._label5);
			this._rotationPanel.Controls.Add(this._label6);
			this._rotationPanel.Controls.Add(this._label7);
			this._rotationPanel.Controls.Add(this._label8);
			this._rotationPanel.Controls.Add(this._label9);
			this._rotationPanel.Location = new System.Drawing.Point(8, 8);
			this._rotationPanel.Name = "_rotationPanel";
			this._rotationPanel.Size = new System.Drawing.Size(712, 80);
			this._rotationPanel.TabIndex = 0;
			this._rotationPanel.Visible = false;
			// 
			// _picture10
			// 
			this._picture10.Image = ((System.Drawing.Image)(resources.GetObject("_picture10.Image")));
			this._picture10.ImageAlignment = ImageAlignment.Fit;
			this._picture10.Location = new System.Drawing.Point(440, 8);
			this._picture10.Name = "_picture10";
			this._picture10.Size = new System.Drawing.Size(48, 56);
			this._picture10.TabIndex = 0;
			this._picture10.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture10MouseDown);
			// 
			// _picture14
			// 
			this._picture14.Image = ((System.Drawing.Image)(resources.GetObject("_picture14.Image")));
			this._picture14.ImageAlignment = ImageAlignment.Fit;
			this._picture14.Location = new System.Drawing.Point(632, 8);
			this._picture14.Name = "_picture14";
			this._picture14.Size = new System.Drawing.Size(48, 56);
			this._picture14.TabIndex = 0;
			this._picture14.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture15MouseDown);
			// 
			// _picture13
			// 
			this._picture13.Image = ((System.Drawing.Image)(resources.GetObject("_picture13.Image")));
			this._picture13.ImageAlignment = ImageAlignment.Fit;
			this._picture13.Location = new System.Drawing.Point(584, 8);
			this._picture13.Name = "_picture13";
			this._picture13.Size = new System.Drawing.Size(48, 56);
			this._picture13.TabIndex = 0;
			this._picture13.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture13MouseDown);
			// 
			// _picture12
			// 
			this._picture12.Image = ((System.Drawing.Image)(resources.GetObject("_picture12.Image")));
			this._picture12.ImageAlignment = ImageAlignment.Fit;
			this._picture12.Location = new System.Drawing.Point(536, 8);
			this._picture12.Name = "_picture12";
			this._picture12.Size = new System.Drawing.Size(48, 56);
			this._picture12.TabIndex = 0;
			this._picture12.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture12MouseDown);
			// 
			// _picture11
			// 
			this._picture11.Image = ((System.Drawing.Image)(resources.GetObject("_picture11.Image")));
			this._picture11.ImageAlignment = ImageAlignment.Fit;
			this._picture11.Location = new System.Drawing.Point(488, 8);
			this._picture11.Name = "_picture11";
			this._picture11.Size = new System.Drawing.Size(48, 56);
			this._picture11.TabIndex = 0;
			this._picture11.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture11MouseDown);
			// 
			// _picture1
			// 
			this._picture1.Image = ((System.Drawing.Image)(resources.GetObject("_picture1.Image")));
			this._picture1.ImageAlignment = ImageAlignment.Fit;
			this._picture1.Location = new System.Drawing.Point(8, 8);
			this._picture1.Name = "_picture1";
			this._picture1.Size = new System.Drawing.Size(48, 56);
			this._picture1.TabIndex = 0;
			this._picture1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture1MouseDown);
			// 
			// _picture2
			// 
			this._picture2.Image = ((System.Drawing.Image)(resources.GetObject("_picture2.Image")));
			this._picture2.ImageAlignment = ImageAlignment.Fit;
			this._picture2.Location = new System.Drawing.Point(56, 8);
			this._picture2.Name = "_picture2";
			this._picture2.Size = new System.Drawing.Size(48, 56);
			this._picture2.TabIndex = 0;
			this._picture2.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture2MouseDown);
			// 
			// _picture3
			// 
			this._picture3.Image = ((System.Drawing.Image)(resources.GetObject("_picture3.Image")));
			this._picture3.ImageAlignment = ImageAlignment.Fit;
			this._picture3.Location = new System.Drawing.Point(104, 8);
			this._picture3.Name = "_picture3";
			this._picture3.Size = new System.Drawing.Size(48, 56);
			this._picture3.TabIndex = 0;
			this._picture3.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture3MouseDown);
			// 
			// _picture4
			// 
			this._picture4.Image = ((System.Drawing.Image)(resources.GetObject("_picture4.Image")));
			this._picture4.ImageAlignment = ImageAlignment.Fit;
			this._picture4.Location = new System.Drawing.Point(152, 8);
			this._picture4.Name = "_picture4";
			this._picture4.Size = new System.Drawing.Size(48, 56);
			this._picture4.TabIndex = 0;
			this._picture4.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture4MouseDown);
			// 
			// _picture5
			// 
			this._picture5.Image = ((System.Drawing.Image)(resources.GetObject("_picture5.Image")));
			this._picture5.ImageAlignment = ImageAlignment.Fit;
			this._picture5.Location = new System.Drawing.Point(200, 8);
			this._picture5.Name = "_picture5";
			this._picture5.Size = new System.Drawing.Size(48, 56);
			this._picture5.TabIndex = 0;
			this._picture5.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture5MouseDown);
			// 
			// _picture6
			// 
			this._picture6.Image = ((System.Drawing.Image)(resources.GetObject("_picture6.Image")));
			this._picture6.ImageAlignment = ImageAlignment.Fit;
			this._picture6.Location = new System.Drawing.Point(248, 8);
			this._picture6.Name = "_picture6";
			this._picture6.Size = new System.Drawing.Size(48, 56);
			this._picture6.TabIndex = 0;
			this._picture6.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture6MouseDown);
			// 
			// _picture7
			// 
			this._picture7.Image = ((System.Drawing.Image)(resources.GetObject("_picture7.Image")));
			this._picture7.ImageAlignment = ImageAlignment.Fit;
			this._picture7.Location = new System.Drawing.Point(296, 8);
			this._picture7.Name = "_picture7";
			this._picture7.Size = new System.Drawing.Size(48, 56);
			this._picture7.TabIndex = 0;
			this._picture7.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture7MouseDown);
			// 
			// _picture8
			// 
			this._picture8.Image = ((System.Drawing.Image)(resources.GetObject("_picture8.Image")));
			this._picture8.ImageAlignment = ImageAlignment.Fit;
			this._picture8.Location = new System.Drawing.Point(344, 8);
			this._picture8.Name = "_picture8";
			this._picture8.Size = new System.Drawing.Size(48, 56);
			this._picture8.TabIndex = 0;
			this._picture8.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture8MouseDown);
			// 
			// _picture9
			// 
			this._picture9.Image = ((System.Drawing.Image)(resources.GetObject("_picture9.Image")));
			this._picture9.ImageAlignment = ImageAlignment.Fit;
			this._picture9.Location = new System.Drawing.Point(392, 8);
			this._picture9.Name = "_picture9";
			this._picture9.Size = new System.Drawing.Size(48, 56);
			this._picture9.TabIndex = 0;
			this._picture9.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPicture9MouseDown);
			// 
			// _label14
			// 
			this._label14.Location = new System.Drawing.Point(632, 64);
			this._label14.Name = "_label14";
			this._label14.Size = new System.Drawing.Size(48, 16);
			this._label14.TabIndex = 1;
			this._label14.Text = "Person7";
			this._label14.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label13
			// 
			this._label13.Location = new System.Drawing.Point(584, 64);
			this._label13.Name = "_label13";
			this._label13.Size = new System.Drawing.Size(48, 16);
			this._label13.TabIndex = 1;
			this._label13.Text = "Person6";
			this._label13.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label12
			// 
			this._label12.Location = new System.Drawing.Point(536, 64);
			this._label12.Name = "_label12";
			this._label12.Size = new System.Drawing.Size(48, 16);
			this._label12.TabIndex = 1;
			this._label12.Text = "Person5";
			this._label12.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label11
			// 
			this._label11.Location = new System.Drawing.Point(488, 64);
			this._label11.Name = "_label11";
			this._label11.Size = new System.Drawing.Size(48, 16);
			this._label11.TabIndex = 1;
			this._label11.Text = "Person4";
			this._label11.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label10
			// 
			this._label10.Location = new System.Drawing.Point(440, 64);
			this._label10.Name = "_label10";
			this._label10.Size = new System.Drawing.Size(48, 16);
			this._label10.TabIndex = 1;
			this._label10.Text = "Person3";
			this._label10.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label1
			// 
			this._label1.Location = new System.Drawing.Point(8, 64);
			this._label1.Name = "_label1";
			this._label1.Size = new System.Drawing.Size(48, 16);
			this._label1.TabIndex = 1;
			this._label1.Text = "Car1";
			this._label1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label2
			// 
			this._label2.Location = new System.Drawing.Point(56, 64);
			this._label2.Name = "_label2";
			this._label2.Size = new System.Drawing.Size(48, 16);
			this._label2.TabIndex = 1;
			this._label2.Text = "Car2";
			this._label2.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label3
			// 
			this._label3.Location = new System.Drawing.Point(104, 64);
			this._label3.Name = "_label3";
			this._label3.Size = new System.Drawing.Size(48, 16);
			this._label3.TabIndex = 1;
			this._label3.Text = "Car3";
			this._label3.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label4
			// 
			this._label4.Location = new System.Drawing.Point(152, 64);
			this._label4.Name = "_label4";
			this._label4.Size = new System.Drawing.Size(48, 16);
			this._label4.TabIndex = 1;
			this._label4.Text = "Car4";
			this._label4.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label5
			// 
			this._label5.Location = new System.Drawing.Point(200, 64);
			this._label5.Name = "_label5";
			this._label5.Size = new System.Drawing.Size(48, 16);
			this._label5.TabIndex = 1;
			this._label5.Text = "Car5";
			this._label5.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label6
			// 
			this._label6.Location = new System.Drawing.Point(248, 64);
			this._label6.Name = "_label6";
			this._label6.Size = new System.Drawing.Size(48, 16);
			this._label6.TabIndex = 1;
			this._label6.Text = "Car6";
			this._label6.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label7
			// 
			this._label7.Location = new System.Drawing.Point(296, 64);
			this._label7.Name = "_label7";
			this._label7.Size = new System.Drawing.Size(48, 16);
			this._label7.TabIndex = 1;
			this._label7.Text = "Tree";
			this._label7.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label8
			// 
			this._label8.Location = new System.Drawing.Point(344, 64);
			this._label8.Name = "_label8";
			this._label8.Size = new System.Drawing.Size(48, 16);
			this._label8.TabIndex = 1;
			this._label8.Text = "Person1";
			this._label8.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _label9
			// 
			this._label9.Location = new System.Drawing.Point(392, 64);
			this._label9.Name = "_label9";
			this._label9.Size = new System.Drawing.Size(48, 16);
			this._label9.TabIndex = 1;
			this._label9.Text = "Person2";
			this._label9.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// _spanTablePannel
			// 
			this._spanTablePannel.Controls.Add(this._dummy1);
			this._spanTablePannel.Controls.Add(this._createBtn);
			this._spanTablePannel.Controls.Add(this._dummy2);
			this._spanTablePannel.Controls.Add(this._dummy3);
			this._spanTablePannel.Location = new System.Drawing.Point(136, 8);
			this._spanTablePannel.Name = "_spanTablePannel";
			this._spanTablePannel.Size = new System.Drawing.Size(137, 80);
			this._spanTablePannel.TabIndex = 0;
			this._spanTablePannel.Visible = false;
			// 
			// _dummy1
			// 
			this._dummy1.Image = ((System.Drawing.Image)(resources.GetObject("_dummy1.Image")));
			this._dummy1.Location = new System.Drawing.Point(16, 40);
			this._dummy1.Name = "_dummy1";
			this._dummy1.Size = new System.Drawing.Size(32, 32);
			this._dummy1.TabIndex = 1;
			this._dummy1.TabStop = false;
			this._dummy1.Visible = false;
			// 
			// _createBtn
			// 
			this._createBtn.Location = new System.Drawing.Point(8, 9);
			this._createBtn.Name = "_createBtn";
			this._createBtn.Size = new System.Drawing.Size(121, 25);
			this._createBtn.TabIndex = 0;
			this._createBtn.Text = "Create";
			this._createBtn.Click += new System.EventHandler(this.OnCreateBtn);
			// 
			// _dummy2
			// 
			this._dummy2.Image = ((System.Drawing.Image)(resources.GetObject("_dummy2.Image")));
			this._dummy2.Location = new System.Drawing.Point(56, 40);
			this._dummy2.Name = "_dummy2";
			this._dummy2.Size = new System.Drawing.Size(32, 32);
			this._dummy2.TabIndex = 1;
			this._dummy2.TabStop = false;
			this._dummy2.Visible = false;
			// 
			// _dummy3
			// 
			this._dummy3.Image = ((System.Drawing.Image)(resources.GetObject("_dummy3.Image")));
			this._dummy3.Location = new System.Drawing.Point(96, 40);
			this._dummy3.Name = "_dummy3";
			this._dummy3.Size = new System.Drawing.Size(32, 32);
			this._dummy3.TabIndex = 1;
			this._dummy3.TabStop = false;
			this._dummy3.Visible = false;
			// 
			// _xmlPanel
			// 
			this._xmlPanel.Controls.Add(this._showSampleBtn);
			this._xmlPanel.Controls.Add(this._loadXMLBtn);
			this._xmlPanel.Location = new System.Drawing.Point(8, 9);
			this._xmlPanel.Name = "_xmlPanel";
			this._xmlPanel.Size = new System.Drawing.Size(137, 80);
			this._xmlPanel.TabIndex = 0;
			this._xmlPanel.Visible = false;
			// 
			// _showSampleBtn
			// 
			this._showSampleBtn.Location = new System.Drawing.Point(8, 44);
			this._showSampleBtn.Name = "_showSampleBtn";
			this._showSampleBtn.Size = new System.Drawing.Size(121, 26);
			this._showSampleBtn.TabIndex = 1;
			this._showSampleBtn.Text = "Show sample";
			this._showSampleBtn.Click += new System.EventHandler(this.ShowSampleBtn);
			// 
			// _loadXMLBtn
			// 
			this._loadXMLBtn.Location = new System.Drawing.Point(8, 9);
			this._loadXMLBtn.Name = "_loadXMLBtn";
			this._loadXMLBtn.Size = new System.Drawing.Size(121, 25);
			this._loadXMLBtn.TabIndex = 0;
			this._loadXMLBtn.Text = "Load XML";
			this._loadXMLBtn.Click += new System.EventHandler(this.OnLoadXMLBtn);
			// 
			// _photoAlbumPanel
			// 
			this._photoAlbumPanel.Controls.Add(this._createRecordBtn);
			this._photoAlbumPanel.Location = new System.Drawing.Point(368, 8);
			this._photoAlbumPanel.Name = "_photoAlbumPanel";
			this._photoAlbumPanel.Size = new System.Drawing.Size(285, 80);
			this._photoAlbumPanel.TabIndex = 15;
			// 
			// _createRecordBtn
			// 
			this._createRecordBtn.BackColor = System.Drawing.SystemColors.Control;
			this._createRecordBtn.Location = new System.Drawing.Point(8, 8);
			this._createRecordBtn.Name = "_createRecordBtn";
			this._createRecordBtn.Size = new System.Drawing.Size(72, 64);
			this._createRecordBtn.TabIndex = 2;
			this._createRecordBtn.Text = "Create record";
			this._createRecordBtn.UseVisualStyleBackColor = false;
			this._createRecordBtn.Click += new System.EventHandler(this.OnCreateRecordBtn);
			// 
			// _controlHostingPanel
			// 
			this._controlHostingPanel.Controls.Add(this._controlTypeLabel);
			this._controlHostingPanel.Controls.Add(this._controlTypeCombo);
			this._controlHostingPanel.Controls.Add(this._testFormBtn);
			this._controlHostingPanel.Location = new System.Drawing.Point(144, 8);
			this._controlHostingPanel.Name = "_controlHostingPanel";
			this._controlHostingPanel.Size = new System.Drawing.Size(285, 80);
			this._controlHostingPanel.TabIndex = 2;
			// 
			// _controlTypeLabel
			// 
			this._controlTypeLabel.Location = new System.Drawing.Point(8, 8);
			this._controlTypeLabel.Name = "_controlTypeLabel";
			this._controlTypeLabel.Size = new System.Drawing.Size(80, 16);
			this._controlTypeLabel.TabIndex = 7;
			this._controlTypeLabel.Text = "Control type:";
			// 
			// _controlTypeCombo
			// 
			this._controlTypeCombo.BackColor = System.Drawing.SystemColors.Info;
			this._controlTypeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._controlTypeCombo.Items.AddRange( new object[] {
				"Button",
				"EditBox",
				"Label",
				"CheckBox",
				"ListView",
				"Calendar",
				"FlowChart.NET"} );
			this._controlTypeCombo.Location = new System.Drawing.Point(8, 32);
			this._controlTypeCombo.Name = "_controlTypeCombo";
			this._controlTypeCombo.Size = new System.Drawing.Size(130, 21);
			this._controlTypeCombo.TabIndex = 1;
			this._controlTypeCombo.SelectedIndexChanged += new System.EventHandler(this.OnControlTypeChanged);
			// 
			// _testFormBtn
			// 
			this._testFormBtn.BackColor = System.Drawing.Color.LightSteelBlue;
			this._testFormBtn.Location = new System.Drawing.Point(146, 8);
			this._testFormBtn.Name = "_testFormBtn";
			this._testFormBtn.Size = new System.Drawing.Size(96, 45);
			this._testFormBtn.TabIndex = 2;
			this._testFormBtn.Text = "Test form";
			this._testFormBtn.UseVisualStyleBackColor = false;
			this._testFormBtn.Click += new System.EventHandler(this.OnFormTestBtn);
			// 
			// _findPathPanel
			// 
			this._findPathPanel.Controls.Add(this._tracePathBtn);
			this._findPathPanel.Controls.Add(this._findAllPathsBtn);
			this._findPathPanel.Controls.Add(this._detectCycleBtn);
			this._findPathPanel.Controls.Add(this._findCycleBtn);
			this._findPathPanel.Controls.Add(this._findAllCyclesBtn);
			this._findPathPanel.Location = new System.Drawing.Point(51, 9);
			this._findPathPanel.Name = "_findPathPanel";
			this._findPathPanel.Size = new System.Drawing.Size(285, 80);
			this._findPathPanel.TabIndex = 2;
			// 
			// _tracePathBtn
			// 
			this._tracePathBtn.Location = new System.Drawing.Point(8, 9);
			this._tracePathBtn.Name = "_tracePathBtn";
			this._tracePathBtn.Size = new System.Drawing.Size(121, 25);
			this._tracePathBtn.TabIndex = 0;
			this._tracePathBtn.Text = "Trace path";
			this._tracePathBtn.Click += new System.EventHandler(this.OnTracePathBtn);
			// 
			// _findAllPathsBtn
			// 
			this._findAllPathsBtn.Location = new System.Drawing.Point(8, 40);
			this._findAllPathsBtn.Name = "_findAllPathsBtn";
			this._findAllPathsBtn.Size = new System.Drawing.Size(121, 25);
			this._findAllPathsBtn.TabIndex = 0;
			this._findAllPathsBtn.Text = "Find all paths";
			this._findAllPathsBtn.Click += new System.EventHandler(this.OnFindAllPathsBtn);
			// 
			// _detectCycleBtn
			// 
			this._detectCycleBtn.Location = new System.Drawing.Point(144, 8);
			this._detectCycleBtn.Name = "_detectCycleBtn";
			this._detectCycleBtn.Size = new System.Drawing.Size(121, 25);
			this._detectCycleBtn.TabIndex = 0;
			this._detectCycleBtn.Text = "Detect cycle";
			this._detectCycleBtn.Click += new System.EventHandler(this.OnDetectCycleBtn);
			// 
			// _findCycleBtn
			// 
			this._findCycleBtn.Location = new System.Drawing.Point(144, 40);
			this._findCycleBtn.Name = "_findCycleBtn";
			this._findCycleBtn.Size = new System.Drawing.Size(121, 25);
			this._findCycleBtn.TabIndex = 0;
			this._findCycleBtn.Text = "Find cycle";
			this._findCycleBtn.Click += new System.EventHandler(this.OnFindCycleBtn);
			// 
			// _findAllCyclesBtn
			// 
			this._findAllCyclesBtn.Location = new System.Drawing.Point(280, 8);
			this._findAllCyclesBtn.Name = "_findAllCyclesBtn";
			this._findAllCyclesBtn.Size = new System.Drawing.Size(121, 25);
			this._findAllCyclesBtn.TabIndex = 0;
			this._findAllCyclesBtn.Text = "Find all cycles";
			this._findAllCyclesBtn.Click += new System.EventHandler(this.OnFindAllCyclesBtn);
			// 
			// _ermPanel
			// 
			this._ermPanel.Controls.Add(this._createEntityBtn);
			this._ermPanel.Location = new System.Drawing.Point(96, 8);
			this._ermPanel.Name = "_ermPanel";
			this._ermPanel.Size = new System.Drawing.Size(200, 80);
			this._ermPanel.TabIndex = 14;
			// 
			// _createEntityBtn
			// 
			this._createEntityBtn.Location = new System.Drawing.Point(8, 8);
			this._createEntityBtn.Name = "_createEntityBtn";
			this._createEntityBtn.Size = new System.Drawing.Size(72, 62);
			this._createEntityBtn.TabIndex = 0;
			this._createEntityBtn.Text = "Create Entity";
			this._createEntityBtn.Click += new System.EventHandler(this.OnCreateEntityBtn);
			// 
			// _bigRadialPanel
			// 
			this._bigRadialPanel.Controls.Add(this._layoutBtn3);
			this._bigRadialPanel.Controls.Add(this._depthLabel);
			this._bigRadialPanel.Controls.Add(this._depthEdit);
			this._bigRadialPanel.Location = new System.Drawing.Point(208, 8);
			this._bigRadialPanel.Name = "_bigRadialPanel";
			this._bigRadialPanel.Size = new System.Drawing.Size(200, 80);
			this._bigRadialPanel.TabIndex = 13;
			// 
			// _layoutBtn3
			// 
			this._layoutBtn3.Location = new System.Drawing.Point(96, 8);
			this._layoutBtn3.Name = "_layoutBtn3";
			this._layoutBtn3.Size = new System.Drawing.Size(70, 62);
			this._layoutBtn3.TabIndex = 6;
			this._layoutBtn3.Text = "Layout directory structure";
			this._layoutBtn3.Click += new System.EventHandler(this.OnLayout3Btn);
			// 
			// _depthLabel
			// 
			this._depthLabel.Location = new System.Drawing.Point(8, 9);
			this._depthLabel.Name = "_depthLabel";
			this._depthLabel.Size = new System.Drawing.Size(80, 16);
			this._depthLabel.TabIndex = 7;
			this._depthLabel.Text = "Depth";
			// 
			// _depthEdit
			// 
			this._depthEdit.Location = new System.Drawing.Point(8, 35);
			this._depthEdit.Name = "_depthEdit";
			this._depthEdit.Size = new System.Drawing.Size(80, 20);
			this._depthEdit.TabIndex = 8;
			this._depthEdit.Text = "3";
			// 
			// _patientPanel
			// 
			this._patientPanel.Controls.Add(this._addPatientBtn);
			this._patientPanel.Location = new System.Drawing.Point(26, 9);
			this._patientPanel.Name = "_patientPanel";
			this._patientPanel.Size = new System.Drawing.Size(137, 80);
			this._patientPanel.TabIndex = 10;
			// 
			// _addPatientBtn
			// 
			this._addPatientBtn.Location = new System.Drawing.Point(8, 9);
			this._addPatientBtn.Name = "_addPatientBtn";
			this._addPatientBtn.Size = new System.Drawing.Size(121, 25);
			this._addPatientBtn.TabIndex = 0;
			this._addPatientBtn.Text = "Add patient";
			this._addPatientBtn.Click += new System.EventHandler(this.AddPatientBtn);
			// 
			// _oviewPanel
			// 
			this._oviewPanel.Controls.Add(this._purchaseBtn);
			this._oviewPanel.Location = new System.Drawing.Point(85, 9);
			this._oviewPanel.Name = "_oviewPanel";
			this._oviewPanel.Size = new System.Drawing.Size(137, 80);
			this._oviewPanel.TabIndex = 3;
			// 
			// _purchaseBtn
			// 
			this._purchaseBtn.Location = new System.Drawing.Point(8, 9);
			this._purchaseBtn.Name = "_purchaseBtn";
			this._purchaseBtn.Size = new System.Drawing.Size(121, 25);
			this._purchaseBtn.TabIndex = 0;
			this._purchaseBtn.Text = "Purchase...";
			this._purchaseBtn.Click += new System.EventHandler(this.OnPurchaseBtn);
			// 
			// _vesselsPanel
			// 
			this._vesselsPanel.Controls.Add(this._animateBtn);
			this._vesselsPanel.Location = new System.Drawing.Point(85, 9);
			this._vesselsPanel.Name = "_vesselsPanel";
			this._vesselsPanel.Size = new System.Drawing.Size(140, 80);
			this._vesselsPanel.TabIndex = 4;
			// 
			// _animateBtn
			// 
			this._animateBtn.Location = new System.Drawing.Point(8, 9);
			this._animateBtn.Name = "_animateBtn";
			this._animateBtn.Size = new System.Drawing.Size(70, 62);
			this._animateBtn.TabIndex = 0;
			this._animateBtn.Text = "Animate";
			this._animateBtn.Click += new System.EventHandler(this.OnAnimateBtn);
			// 
			// _dbPanel
			// 
			this._dbPanel.Controls.Add(this._addFieldBtn);
			this._dbPanel.Controls.Add(this._addTableBtn);
			this._dbPanel.Location = new System.Drawing.Point(171, 9);
			this._dbPanel.Name = "_dbPanel";
			this._dbPanel.Size = new System.Drawing.Size(137, 80);
			this._dbPanel.TabIndex = 1;
			this._dbPanel.Visible = false;
			// 
			// _addFieldBtn
			// 
			this._addFieldBtn.Location = new System.Drawing.Point(8, 44);
			this._addFieldBtn.Name = "_addFieldBtn";
			this._addFieldBtn.Size = new System.Drawing.Size(121, 26);
			this._addFieldBtn.TabIndex = 1;
			this._addFieldBtn.Text = "Add field";
			this._addFieldBtn.Click += new System.EventHandler(this.OnAddFieldBtn);
			// 
			// _addTableBtn
			// 
			this._addTableBtn.Location = new System.Drawing.Point(8, 9);
			this._addTableBtn.Name = "_addTableBtn";
			this._addTableBtn.Size = new System.Drawing.Size(121, 25);
			this._addTableBtn.TabIndex = 0;
			this._addTableBtn.Text = "Add table";
			this._addTableBtn.Click += new System.EventHandler(this.OnAddTableBtn);
			// 
			// _netSamplePanel
			// 
			this._netSamplePanel.Controls.Add(this._textEdit);
			this._netSamplePanel.Controls.Add(this._textCheck);
			this._netSamplePanel.Controls.Add(this._objectsCombo);
			this._netSamplePanel.Controls.Add(this._objectsLabel);
			this._netSamplePanel.Location = new System.Drawing.Point(111, 9);
			this._netSamplePanel.Name = "_netSamplePanel";
			this._netSamplePanel.Size = new System.Drawing.Size(231, 80);
			this._netSamplePanel.TabIndex = 4;
			// 
			// _textEdit
			// 
			this._textEdit.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this._textEdit.Location = new System.Drawing.Point(116, 44);
			this._textEdit.Name = "_textEdit";
			this._textEdit.Size = new System.Drawing.Size(106, 20);
			this._textEdit.TabIndex = 3;
			// 
			// _textCheck
			// 
			this._textCheck.Location = new System.Drawing.Point(8, 48);
			this._textCheck.Name = "_textCheck";
			this._textCheck.Size = new System.Drawing.Size(95, 17);
			this._textCheck.TabIndex = 2;
			this._textCheck.Text = "Attach text";
			// 
			// _objectsCombo
			// 
			this._objectsCombo.BackColor = System.Drawing.SystemColors.Info;
			this._objectsCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._objectsCombo.Items.AddRange( new object[] {
				"Desktop computer",
				"Network computer",
				"Users group",
				"Globe",
				"Local network",
				"Building",
				"Printer"} );
			this._objectsCombo.Location = new System.Drawing.Point(68, 9);
			this._objectsCombo.Name = "_objectsCombo";
			this._objectsCombo.Size = new System.Drawing.Size(154, 21);
			this._objectsCombo.TabIndex = 1;
			// 
			// _objectsLabel
			// 
			this._objectsLabel.Location = new System.Drawing.Point(8, 11);
			this._objectsLabel.Name = "_objectsLabel";
			this._objectsLabel.Size = new System.Drawing.Size(60, 19);
			this._objectsLabel.TabIndex = 0;
			this._objectsLabel.Text = "Objects";
			// 
			// _dialoguePanel
			// 
			this._dialoguePanel.Controls.Add(this._takeATourBtn);
			this._dialoguePanel.Location = new System.Drawing.Point(137, 9);
			this._dialoguePanel.Name = "_dialoguePanel";
			this._dialoguePanel.Size = new System.Drawing.Size(137, 80);
			this._dialoguePanel.TabIndex = 5;
			// 
			// _takeATourBtn
			// 
			this._takeATourBtn.Location = new System.Drawing.Point(8, 9);
			this._takeATourBtn.Name = "_takeATourBtn";
			this._takeATourBtn.Size = new System.Drawing.Size(121, 26);
			this._takeATourBtn.TabIndex = 0;
			this._takeATourBtn.Text = "Take a tour";
			this._takeATourBtn.Click += new System.EventHandler(this.TakeATourBtn);
			// 
			// _dragPanel
			// 
			this._dragPanel.Controls.Add(this._dragList);
			this._dragPanel.Controls.Add(this._dragPicture);
			this._dragPanel.Location = new System.Drawing.Point(188, 9);
			this._dragPanel.Name = "_dragPanel";
			this._dragPanel.Size = new System.Drawing.Size(239, 80);
			this._dragPanel.TabIndex = 7;
			// 
			// _dragList
			// 
			this._dragList.BackColor = System.Drawing.SystemColors.Info;
			this._dragList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._dragList.Items.AddRange( new object[] {
				"drag me!",
				"me too!",
				"don't leave me here!"} );
			this._dragList.Location = new System.Drawing.Point(93, 9);
			this._dragList.Name = "_dragList";
			this._dragList.Size = new System.Drawing.Size(137, 41);
			this._dragList.TabIndex = 1;
			this._dragList.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnListMouseDown);
			// 
			// _dragPicture
			// 
			this._dragPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this._dragPicture.Image = ((System.Drawing.Image)(resources.GetObject("_dragPicture.Image")));
			this._dragPicture.Location = new System.Drawing.Point(8, 9);
			this._dragPicture.Name = "_dragPicture";
			this._dragPicture.Size = new System.Drawing.Size(77, 72);
			this._dragPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
			this._dragPicture.TabIndex = 0;
			this._dragPicture.TabStop = false;
			this._dragPicture.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnPictureMouseDown);
			// 
			// _genealogyPanel
			// 
			this._genealogyPanel.Controls.Add(this._addPersonBtn);
			this._genealogyPanel.Controls.Add(this._genderLabel);
			this._genealogyPanel.Controls.Add(this._genderCombo);
			this._genealogyPanel.Location = new System.Drawing.Point(214, 9);
			this._genealogyPanel.Name = "_genealogyPanel";
			this._genealogyPanel.Size = new System.Drawing.Size(204, 80);
			this._genealogyPanel.TabIndex = 8;
			// 
			// _addPersonBtn
			// 
			this._addPersonBtn.Location = new System.Drawing.Point(137, 9);
			this._addPersonBtn.Name = "_addPersonBtn";
			this._addPersonBtn.Size = new System.Drawing.Size(59, 53);
			this._addPersonBtn.TabIndex = 2;
			this._addPersonBtn.Text = "Add person";
			this._addPersonBtn.Click += new System.EventHandler(this.AddPersonBtn);
			// 
			// _genderLabel
			// 
			this._genderLabel.Location = new System.Drawing.Point(8, 9);
			this._genderLabel.Name = "_genderLabel";
			this._genderLabel.Size = new System.Drawing.Size(108, 25);
			this._genderLabel.TabIndex = 1;
			this._genderLabel.Text = "Gender";
			// 
			// _genderCombo
			// 
			this._genderCombo.BackColor = System.Drawing.SystemColors.Info;
			this._genderCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this._genderCombo.Items.AddRange( new object[] {
				"Unspecified",
				"Male",
				"Female"} );
			this._genderCombo.Location = new System.Drawing.Point(8, 35);
			this._genderCombo.Name = "_genderCombo";
			this._genderCombo.Size = new System.Drawing.Size(121, 21);
			this._genderCombo.TabIndex = 0;
			this._genderCombo.SelectedIndexChanged += new System.EventHandler(this.OnGenderChanged);
			// 
			// _graphPanel
			// 
			this._graphPanel.Controls.Add(this._parentsBtn);
			this._graphPanel.Controls.Add(this._successorsBtn);
			this._graphPanel.Controls.Add(this._childrenBtn);
			this._graphPanel.Controls.Add(this._incomingBtn);
			this._graphPanel.Controls.Add(this._outgoingBtn);
			this._graphPanel.Controls.Add(this._predecessorsBtn);
			this._graphPanel.Location = new System.Drawing.Point(163, 9);
			this._graphPanel.Name = "_graphPanel";
			this._graphPanel.Size = new System.Drawing.Size(323, 80);
			this._graphPanel.TabIndex = 6;
			// 
			// _parentsBtn
			// 
			this._parentsBtn.Location = new System.Drawing.Point(111, 44);
			this._parentsBtn.Name = "_parentsBtn";
			this._parentsBtn.Size = new System.Drawing.Size(94, 26);
			this._parentsBtn.TabIndex = 4;
			this._parentsBtn.Text = "Parents";
			this._parentsBtn.Click += new System.EventHandler(this.ParentsBtn);
			// 
			// _successorsBtn
			// 
			this._successorsBtn.Location = new System.Drawing.Point(214, 9);
			this._successorsBtn.Name = "_successorsBtn";
			this._successorsBtn.Size = new System.Drawing.Size(102, 25);
			this._successorsBtn.TabIndex = 3;
			this._successorsBtn.Text = "Successors";
			this._successorsBtn.Click += new System.EventHandler(this.SuccessorsBtn);
			// 
			// _childrenBtn
			// 
			this._childrenBtn.Location = new System.Drawing.Point(111, 9);
			this._childrenBtn.Name = "_childrenBtn";
			this._childrenBtn.Size = new System.Drawing.Size(94, 25);
			this._childrenBtn.TabIndex = 2;
			this._childrenBtn.Text = "Children";
			this._childrenBtn.Click += new System.EventHandler(this.ChildrenBtn);
			// 
			// _incomingBtn
			// 
			this._incomingBtn.Location = new System.Drawing.Point(8, 44);
			this._incomingBtn.Name = "_incomingBtn";
			this._incomingBtn.Size = new System.Drawing.Size(95, 26);
			this._incomingBtn.TabIndex = 1;
			this._incomingBtn.Text = "Incoming";
			this._incomingBtn.Click += new System.EventHandler(this.IncomingBtn);
			// 
			// _outgoingBtn
			// 
			this._outgoingBtn.Location = new System.Drawing.Point(8, 9);
			this._outgoingBtn.Name = "_outgoingBtn";
			this._outgoingBtn.Size = new System.Drawing.Size(95, 26);
			this._outgoingBtn.TabIndex = 0;
			this._outgoingBtn.Text = "Outgoing";
			this._outgoingBtn.Click += new System.EventHandler(this.OutgoingBtn);
			// 
			// _predecessorsBtn
			// 
			this._predecessorsBtn.Location = new System.Drawing.Point(214, 44);
			this._predecessorsBtn.Name = "_predecessorsBtn";
			this._predecessorsBtn.Size = new System.Drawing.Size(102, 26);
			this._predecessorsBtn.TabIndex = 3;
			this._predecessorsBtn.Text = "Predecessors";
			this._predecessorsBtn.Click += new System.EventHandler(this.PredecessorsBtn);
			// 
			// _clusteredLayoutPanel
			// 
			this._clusteredLayoutPanel.Controls.Add(this._layoutBtn6);
			this._clusteredLayoutPanel.Location = new System.Drawing.Point(24, 8);
			this._clusteredLayoutPanel.Name = "_clusteredLayoutPanel";
			this._clusteredLayoutPanel.Size = new System.Drawing.Size(176, 80);
			this._clusteredLayoutPanel.TabIndex = 13;
			// 
			// _layoutBtn6
			// 
			this._layoutBtn6.Location = new System.Drawing.Point(8, 8);
			this._layoutBtn6.Name = "_layoutBtn6";
			this._layoutBtn6.Size = new System.Drawing.Size(70, 62);
			this._layoutBtn6.TabIndex = 0;
			this._layoutBtn6.Text = "Layout";
			this._layoutBtn6.Click += new System.EventHandler(this.OnLayout6Btn);
			// 
			// _layeredLayoutPanel
			// 
			this._layeredLayoutPanel.Controls.Add(this._keepGroupsCheck4);
			this._layeredLayoutPanel.Controls.Add(this._levelSpacingEdit2);
			this._layeredLayoutPanel.Controls.Add(this._levelSpacingLabel2);
			this._layeredLayoutPanel.Controls.Add(this._nodeSpacingLabel);
			this._layeredLayoutPanel.Controls.Add(this._nodeSpacingEdit);
			this._layeredLayoutPanel.Controls.Add(this._compactCheck);
			this._layeredLayoutPanel.Controls.Add(this._horizontalRadio);
			this._layeredLayoutPanel.Controls.Add(this._verticalRadio);
			this._layeredLayoutPanel.Controls.Add(this._layoutBtn4);
			this._layeredLayoutPanel.Controls.Add(this._minAreaCheck4);
			this._layeredLayoutPanel.Controls.Add(this._cascadingLinksCheck);
			this._layeredLayoutPanel.Location = new System.Drawing.Point(8, 8);
			this._layeredLayoutPanel.Name = "_layeredLayoutPanel";
			this._layeredLayoutPanel.Size = new System.Drawing.Size(448, 80);
			this._layeredLayoutPanel.TabIndex = 16;
			// 
			// _keepGroupsCheck4
			// 
			this._keepGroupsCheck4.Location = new System.Drawing.Point(8, 56);
			this._keepGroupsCheck4.Name = "_keepGroupsCheck4";
			this._keepGroupsCheck4.Size = new System.Drawing.Size(96, 16);
			this._keepGroupsCheck4.TabIndex = 13;
			this._keepGroupsCheck4.Text = "Keep groups";
			// 
			// _levelSpacingEdit2
			// 
			this._levelSpacingEdit2.BackColor = System.Drawing.SystemColors.Info;
			this._levelSpacingEdit2.Location = new System.Drawing.Point(192, 8);
			this._levelSpacingEdit2.Name = "_levelSpacingEdit2";
			this._levelSpacingEdit2.Size = new System.Drawing.Size(51, 20);
			this._levelSpacingEdit2.TabIndex = 12;
			this._levelSpacingEdit2.Text = "8";
			// 
			// _levelSpacingLabel2
			// 
			this._levelSpacingLabel2.Location = new System.Drawing.Point(112, 10);
			this._levelSpacingLabel2.Name = "_levelSpacingLabel2";
			this._levelSpacingLabel2.Size = new System.Drawing.Size(80, 16);
			this._levelSpacingLabel2.TabIndex = 10;
			this._levelSpacingLabel2.Text = "Level spacing";
			// 
			// _nodeSpacingLabel
			// 
			this._nodeSpacingLabel.Location = new System.Drawing.Point(112, 34);
			this._nodeSpacingLabel.Name = "_nodeSpacingLabel";
			this._nodeSpacingLabel.Size = new System.Drawing.Size(80, 16);
			this._nodeSpacingLabel.TabIndex = 9;
			this._nodeSpacingLabel.Text = "Node spacing";
			// 
			// _nodeSpacingEdit
			// 
			this._nodeSpacingEdit.BackColor = System.Drawing.SystemColors.Info;
			this._nodeSpacingEdit.Location = new System.Drawing.Point(192, 32);
			this._nodeSpacingEdit.Name = "_nodeSpacingEdit";
			this._nodeSpacingEdit.Size = new System.Drawing.Size(51, 20);
			this._nodeSpacingEdit.TabIndex = 11;
			this._nodeSpacingEdit.Text = "12";
			// 
			// _compactCheck
			// 
			this._compactCheck.Checked = true;
			this._compactCheck.CheckState = System.Windows.Forms.CheckState.Checked;
			this._compactCheck.Location = new System.Drawing.Point(248, 8);
			this._compactCheck.Name = "_compactCheck";
			this._compactCheck.Size = new System.Drawing.Size(104, 20);
			this._compactCheck.TabIndex = 12;
			this._compactCheck.Text = "Compact";
			// 
			// _horizontalRadio
			// 
			this._horizontalRadio.Location = new System.Drawing.Point(8, 32);
			this._horizontalRadio.Name = "_horizontalRadio";
			this._horizontalRadio.Size = new System.Drawing.Size(80, 16);
			this._horizontalRadio.TabIndex = 8;
			this._horizontalRadio.Text = "Horizontal";
			// 
			// _verticalRadio
			// 
			this._verticalRadio.Checked = true;
			this._verticalRadio.Location = new System.Drawing.Point(8, 8);
			this._verticalRadio.Name = "_verticalRadio";
			this._verticalRadio.Size = new System.Drawing.Size(80, 16);
			this._verticalRadio.TabIndex = 7;
			this._verticalRadio.TabStop = true;
			this._verticalRadio.Text = "Vertical";
			// 
			// _layoutBtn4
			// 
			this._layoutBtn4.Location = new System.Drawing.Point(360, 8);
			this._layoutBtn4.Name = "_layoutBtn4";
			this._layoutBtn4.Size = new System.Drawing.Size(70, 62);
			this._layoutBtn4.TabIndex = 6;
			this._layoutBtn4.Text = "Layout";
			this._layoutBtn4.Click += new System.EventHandler(this.OnLayout4Btn);
			// 
			// _minAreaCheck4
			// 
			this._minAreaCheck4.Location = new System.Drawing.Point(112, 56);
			this._minAreaCheck4.Name = "_minAreaCheck4";
			this._minAreaCheck4.Size = new System.Drawing.Size(96, 16);
			this._minAreaCheck4.TabIndex = 13;
			this._minAreaCheck4.Text = "Minimal area";
			// 
			// _cascadingLinksCheck
			// 
			this._cascadingLinksCheck.Location = new System.Drawing.Point(248, 32);
			this._cascadingLinksCheck.Name = "_cascadingLinksCheck";
			this._cascadingLinksCheck.Size = new System.Drawing.Size(104, 16);
			this._cascadingLinksCheck.TabIndex = 13;
			this._cascadingLinksCheck.Text = "Cascading links";
			// 
			// _gridLayoutPanel
			// 
			this._gridLayoutPanel.Controls.Add(this._keepGroupsCheck5);
			this._gridLayoutPanel.Controls.Add(this._gridSizeEdit);
			this._gridLayoutPanel.Controls.Add(this._gridSizeLabel);
			this._gridLayoutPanel.Controls.Add(this._iterationsEdit2);
			this._gridLayoutPanel.Controls.Add(this._iterationsLabel2);
			this._gridLayoutPanel.Controls.Add(this._layoutBtn5);
			this._gridLayoutPanel.Controls.Add(this._minAreaCheck5);
			this._gridLayoutPanel.Location = new System.Drawing.Point(160, 0);
			this._gridLayoutPanel.Name = "_gridLayoutPanel";
			this._gridLayoutPanel.Size = new System.Drawing.Size(272, 88);
			this._gridLayoutPanel.TabIndex = 17;
			// 
			// _keepGroupsCheck5
			// 
			this._keepGroupsCheck5.Location = new System.Drawing.Point(8, 64);
			this._keepGroupsCheck5.Name = "_keepGroupsCheck5";
			this._keepGroupsCheck5.Size = new System.Drawing.Size(88, 16);
			this._keepGroupsCheck5.TabIndex = 13;
			this._keepGroupsCheck5.Text = "Keep groups";
			// 
			// _gridSizeEdit
			// 
			this._gridSizeEdit.BackColor = System.Drawing.SystemColors.Info;
			this._gridSizeEdit.Location = new System.Drawing.Point(88, 32);
			this._gridSizeEdit.Name = "_gridSizeEdit";
			this._gridSizeEdit.Size = new System.Drawing.Size(51, 20);
			this._gridSizeEdit.TabIndex = 11;
			this._gridSizeEdit.Text = "25";
			// 
			// _gridSizeLabel
			// 
			this._gridSizeLabel.Location = new System.Drawing.Point(8, 34);
			this._gridSizeLabel.Name = "_gridSizeLabel";
			this._gridSizeLabel.Size = new System.Drawing.Size(80, 16);
			this._gridSizeLabel.TabIndex = 9;
			this._gridSizeLabel.Text = "Grid size";
			// 
			// _iterationsEdit2
			// 
			this._iterationsEdit2.BackColor = System.Drawing.SystemColors.Info;
			this._iterationsEdit2.Location = new System.Drawing.Point(88, 8);
			this._iterationsEdit2.Name = "_iterationsEdit2";
			this._iterationsEdit2.Size = new System.Drawing.Size(51, 20);
			this._iterationsEdit2.TabIndex = 12;
			this._iterationsEdit2.Text = "1500";
			// 
			// _iterationsLabel2
			// 
			this._iterationsLabel2.Location = new System.Drawing.Point(8, 10);
			this._iterationsLabel2.Name = "_iterationsLabel2";
			this._iterationsLabel2.Size = new System.Drawing.Size(80, 16);
			this._iterationsLabel2.TabIndex = 10;
			this._iterationsLabel2.Text = "Iterations";
			// 
			// _layoutBtn5
			// 
			this._layoutBtn5.Location = new System.Drawing.Point(200, 8);
			this._layoutBtn5.Name = "_layoutBtn5";
			this._layoutBtn5.Size = new System.Drawing.Size(70, 62);
			this._layoutBtn5.TabIndex = 6;
			this._layoutBtn5.Text = "Layout";
			this._layoutBtn5.Click += new System.EventHandler(this.OnLayout5Btn);
			// 
			// _minAreaCheck5
			// 
			this._minAreaCheck5.Location = new System.Drawing.Point(112, 64);
			this._minAreaCheck5.Name = "_minAreaCheck5";
			this._minAreaCheck5.Size = new System.Drawing.Size(88, 16);
			this._minAreaCheck5.TabIndex = 6;
			this._minAreaCheck5.Text = "Minimal area";
			// 
			// _springLayoutPanel
			// 
			this._springLayoutPanel.Controls.Add(this._keepGroupsCheck3);
			this._springLayoutPanel.Controls.Add(this._iterationsEdit);
			this._springLayoutPanel.Controls.Add(this._iterationsLabel);
			this._springLayoutPanel.Controls.Add(this._nodeDistanceEdit);
			this._springLayoutPanel.Controls.Add(this._nodeDistanceLabel);
			this._springLayoutPanel.Controls.Add(this._layoutBtn2);
			this._springLayoutPanel.Controls.Add(this._minAreaCheck3);
			this._springLayoutPanel.Location = new System.Drawing.Point(24, 8);
			this._springLayoutPanel.Name = "_springLayoutPanel";
			this._springLayoutPanel.Size = new System.Drawing.Size(440, 88);
			this._springLayoutPanel.TabIndex = 12;
			// 
			// _keepGroupsCheck3
			// 
			this._keepGroupsCheck3.Location = new System.Drawing.Point(8, 64);
			this._keepGroupsCheck3.Name = "_keepGroupsCheck3";
			this._keepGroupsCheck3.Size = new System.Drawing.Size(96, 16);
			this._keepGroupsCheck3.TabIndex = 11;
			this._keepGroupsCheck3.Text = "Keep groups";
			// 
			// _iterationsEdit
			// 
			this._iterationsEdit.Location = new System.Drawing.Point(88, 8);
			this._iterationsEdit.Name = "_iterationsEdit";
			this._iterationsEdit.Size = new System.Drawing.Size(80, 20);
			this._iterationsEdit.TabIndex = 8;
			this._iterationsEdit.Text = "100";
			// 
			// _iterationsLabel
			// 
			this._iterationsLabel.Location = new System.Drawing.Point(8, 10);
			this._iterationsLabel.Name = "_iterationsLabel";
			this._iterationsLabel.Size = new System.Drawing.Size(80, 16);
			this._iterationsLabel.TabIndex = 7;
			this._iterationsLabel.Text = "Iterations";
			// 
			// _nodeDistanceEdit
			// 
			this._nodeDistanceEdit.Location = new System.Drawing.Point(88, 32);
			this._nodeDistanceEdit.Name = "_nodeDistanceEdit";
			this._nodeDistanceEdit.Size = new System.Drawing.Size(80, 20);
			this._nodeDistanceEdit.TabIndex = 10;
			this._nodeDistanceEdit.Text = "15";
			// 
			// _nodeDistanceLabel
			// 
			this._nodeDistanceLabel.Location = new System.Drawing.Point(8, 34);
			this._nodeDistanceLabel.Name = "_nodeDistanceLabel";
			this._nodeDistanceLabel.Size = new System.Drawing.Size(80, 16);
			this._nodeDistanceLabel.TabIndex = 9;
			this._nodeDistanceLabel.Text = "Node distance";
			// 
			// _layoutBtn2
			// 
			this._layoutBtn2.Location = new System.Drawing.Point(224, 8);
			this._layoutBtn2.Name = "_layoutBtn2";
			this._layoutBtn2.Size = new System.Drawing.Size(70, 62);
			this._layoutBtn2.TabIndex = 6;
			this._layoutBtn2.Text = "Layout";
			this._layoutBtn2.Click += new System.EventHandler(this.OnLayout2Btn);
			// 
			// _minAreaCheck3
			// 
			this._minAreaCheck3.Location = new System.Drawing.Point(104, 64);
			this._minAreaCheck3.Name = "_minAreaCheck3";
			this._minAreaCheck3.Size = new System.Drawing.Size(88, 16);
			this._minAreaCheck3.TabIndex = 6;
			this._minAreaCheck3.Text = "Minimal area";
			// 
			// _hSplitter
			// 
			this._hSplitter.Location = new System.Drawing.Point(216, 0);
			this._hSplitter.MinExtra = 0;
			this._hSplitter.MinSize = 0;
			this._hSplitter.Name = "_hSplitter";
			this._hSplitter.Size = new System.Drawing.Size(4, 433);
			this._hSplitter.TabIndex = 9;
			this._hSplitter.TabStop = false;
			// 
			// _leftPanel
			// 
			this._leftPanel.Controls.Add(this._propertyGrid);
			this._leftPanel.Controls.Add(this._selectedPropsLabelFrame);
			this._leftPanel.Controls.Add(this._vSplitter3);
			this._leftPanel.Controls.Add(this._propertyGridView);
			this._leftPanel.Controls.Add(this._diagramViewPropsLabelFrame);
			this._leftPanel.Controls.Add(this._vSplitter1);
			this._leftPanel.Controls.Add(this._stepsListFrame);
			this._leftPanel.Controls.Add(this._examplesLabelFrame);
			this._leftPanel.Dock = System.Windows.Forms.DockStyle.Left;
			this._leftPanel.Location = new System.Drawing.Point(0, 0);
			this._leftPanel.Name = "_leftPanel";
			this._leftPanel.Size = new System.Drawing.Size(216, 433);
			this._leftPanel.TabIndex = 8;
			// 
			// _propertyGrid
			// 
			this._propertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this._propertyGrid.HelpVisible = false;
			this._propertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
			this._propertyGrid.Location = new System.Drawing.Point(0, 352);
			this._propertyGrid.Name = "_propertyGrid";
			this._propertyGrid.Size = new System.Drawing.Size(216, 81);
			this._propertyGrid.TabIndex = 3;
			this._propertyGrid.ToolbarVisible = false;
			this._propertyGrid.PropertyValueChanged += new System.Windows.Forms.PropertyValueChangedEventHandler(this._propertyGrid_PropertyValueChanged);
			// 
			// _selectedPropsLabelFrame
			// 
			this._selectedPropsLabelFrame.Controls.Add(this._selectedPropsLabel);
			this._selectedPropsLabelFrame.Controls.Add(this._line2);
			this._selectedPropsLabelFrame.Dock = System.Windows.Forms.DockStyle.Top;
			this._selectedPropsLabelFrame.Location = new System.Drawing.Point(0, 332);
			this._selectedPropsLabelFrame.Name = "_selectedPropsLabelFrame";
			this._selectedPropsLabelFrame.Size = new System.Drawing.Size(216, 20);
			this._selectedPropsLabelFrame.TabIndex = 8;
			// 
			// _selectedPropsLabel
			// 
			this._selectedPropsLabel.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this._selectedPropsLabel.Location = new System.Drawing.Point(1, 1);
			this._selectedPropsLabel.Name = "_selectedPropsLabel";
			this._selectedPropsLabel.Size = new System.Drawing.Size(214, 19);
			this._selectedPropsLabel.TabIndex = 0;
			this._selectedPropsLabel.Text = "Selected Object Properties";
			this._selectedPropsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this._selectedPropsLabel.Click += new System.EventHandler(this._selectedPropsLabel_Click);
			// 
			// _line2
			// 
			this._line2.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this._line2.BackColor = System.Drawing.Color.Gray;
			this._line2.Location = new System.Drawing.Point(0, 0);
			this._line2.Name = "_line2";
			this._line2.Size = new System.Drawing.Size(216, 20);
			this._line2.TabIndex = 2;
			// 
			// _vSplitter3
			// 
			this._vSplitter3.Dock = System.Windows.Forms.DockStyle.Top;
			this._vSplitter3.Location = new System.Drawing.Point(0, 327);
			this._vSplitter3.Name = "_vSplitter3";
			this._vSplitter3.Size = new System.Drawing.Size(216, 5);
			this._vSplitter3.TabIndex = 5;
			this._vSplitter3.TabStop = false;
			// 
			// _propertyGridView
			// 
			this._propertyGridView.Dock = System.Windows.Forms.DockStyle.Top;
			this._propertyGridView.HelpVisible = false;
			this._propertyGridView.LineColor = System.Drawing.SystemColors.ScrollBar;
			this._propertyGridView.Location = new System.Drawing.Point(0, 197);
			this._propertyGridView.Name = "_propertyGridView";
			this._propertyGridView.Size = new System.Drawing.Size(216, 130);
			this._propertyGridView.TabIndex = 6;
			this._propertyGridView.ToolbarVisible = false;
			this._propertyGridView.PropertyValueChanged += new System.Windows.Forms.PropertyValueChangedEventHandler(this._propertyGridView_PropertyValueChanged);
			// 
			// _diagramViewPropsLabelFrame
			// 
			this._diagramViewPropsLabelFrame.Controls.Add(this._diagramViewPropsLabel);
			this._diagramViewPropsLabelFrame.Controls.Add(this._line1);
			this._diagramViewPropsLabelFrame.Dock = System.Windows.Forms.DockStyle.Top;
			this._diagramViewPropsLabelFrame.Location = new System.Drawing.Point(0, 177);
			this._diagramViewPropsLabelFrame.Name = "_diagramViewPropsLabelFrame";
			this._diagramViewPropsLabelFrame.Size = new System.Drawing.Size(216, 20);
			this._diagramViewPropsLabelFrame.TabIndex = 7;
			// 
			// _diagramViewPropsLabel
			// 
			this._diagramViewPropsLabel.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this._diagramViewPropsLabel.Location = new System.Drawing.Point(1, 1);
			this._diagramViewPropsLabel.Name = "_diagramViewPropsLabel";
			this._diagramViewPropsLabel.Size = new System.Drawing.Size(214, 19);
			this._diagramViewPropsLabel.TabIndex = 0;
			this._diagramViewPropsLabel.Text = "DiagramView Properties";
			this._diagramViewPropsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this._diagramViewPropsLabel.Click += new System.EventHandler(this._diagramViewPropsLabel_Click);
			// 
			// _line1
			// 
			this._line1.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this._line1.BackColor = System.Drawing.Color.Gray;
			this._line1.Location = new System.Drawing.Point(0, 0);
			this._line1.Name = "_line1";
			this._line1.Size = new System.Drawing.Size(216, 20);
			this._line1.TabIndex = 1;
			// 
			// _vSplitter1
			// 
			this._vSplitter1.Dock = System.Windows.Forms.DockStyle.Top;
			this._vSplitter1.Location = new System.Drawing.Point(0, 172);
			this._vSplitter1.MinExtra = 0;
			this._vSplitter1.MinSize = 0;
			this._vSplitter1.Name = "_vSplitter1";
			this._vSplitter1.Size = new System.Drawing.Size(216, 5);
			this._vSplitter1.TabIndex = 2;
			this._vSplitter1.TabStop = false;
			// 
			// _stepsListFrame
			// 
			this._stepsListFrame.BackColor = System.Drawing.Color.Gray;
			this._stepsListFrame.Controls.Add(this._stepsList);
			this._stepsListFrame.Dock = System.Windows.Forms.DockStyle.Top;
			this._stepsListFrame.Location = new System.Drawing.Point(0, 20);
			this._stepsListFrame.Name = "_stepsListFrame";
			this._stepsListFrame.Size = new System.Drawing.Size(216, 152);
			this._stepsListFrame.TabIndex = 4;
			// 
			// _stepsList
			// 
			this._stepsList.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this._stepsList.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this._stepsList.HideSelection = false;
			this._stepsList.HotTracking = true;
			this._stepsList.ImageIndex = 0;
			this._stepsList.ImageList = this._stepImages;
			this._stepsList.Location = new System.Drawing.Point(1, 1);
			this._stepsList.Name = "_stepsList";
			this._stepsList.SelectedImageIndex = 0;
			this._stepsList.Size = new System.Drawing.Size(214, 150);
			this._stepsList.TabIndex = 1;
			this._stepsList.AfterCollapse += new System.Windows.Forms.TreeViewEventHandler(this._stepsList_AfterCollapse);
			this._stepsList.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this._stepsList_AfterSelect);
			this._stepsList.AfterExpand += new System.Windows.Forms.TreeViewEventHandler(this._stepsList_AfterExpand);
			// 
			// _stepImages
			// 
			this._stepImages.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_stepImages.ImageStream")));
			this._stepImages.TransparentColor = System.Drawing.Color.Transparent;
			this._stepImages.Images.SetKeyName(0, "");
			this._stepImages.Images.SetKeyName(1, "");
			this._stepImages.Images.SetKeyName(2, "");
			this._stepImages.Images.SetKeyName(3, "");
			// 
			// _examplesLabelFrame
			// 
			this._examplesLabelFrame.Controls.Add(this._btnRight);
			this._examplesLabelFrame.Controls.Add(this._btnPrevious);
			this._examplesLabelFrame.Controls.Add(this._examplesLabel);
			this._examplesLabelFrame.Controls.Add(this._line0);
			this._examplesLabelFrame.Dock = System.Windows.Forms.DockStyle.Top;
			this._examplesLabelFrame.Location = new System.Drawing.Point(0, 0);
			this._examplesLabelFrame.Name = "_examplesLabelFrame";
			this._examplesLabelFrame.Size = new System.Drawing.Size(216, 20);
			this._examplesLabelFrame.TabIndex = 2;
			// 
			// _btnRight
			// 
			this._btnRight.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this._btnRight.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this._btnRight.Location = new System.Drawing.Point(197, 2);
			this._btnRight.Name = "_btnRight";
			this._btnRight.Size = new System.Drawing.Size(17, 17);
			this._btnRight.TabIndex = 3;
			this._btnRight.Text = ">";
			this._btnRight.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this._btnRight.Click += new System.EventHandler(this._btnRight_Click);
			// 
			// _btnPrevious
			// 
			this._btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this._btnPrevious.Location = new System.Drawing.Point(2, 2);
			this._btnPrevious.Name = "_btnPrevious";
			this._btnPrevious.Size = new System.Drawing.Size(17, 17);
			this._btnPrevious.TabIndex = 3;
			this._btnPrevious.Text = "<";
			this._btnPrevious.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this._btnPrevious.Click += new System.EventHandler(this._btnPrevious_Click);
			// 
			// _examplesLabel
			// 
			this._examplesLabel.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this._examplesLabel.Location = new System.Drawing.Point(1, 1);
			this._examplesLabel.Name = "_examplesLabel";
			this._examplesLabel.Size = new System.Drawing.Size(214, 19);
			this._examplesLabel.TabIndex = 0;
			this._examplesLabel.Text = "Examples";
			this._examplesLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this._examplesLabel.Click += new System.EventHandler(this._examplesLabel_Click);
			// 
			// _line0
			// 
			this._line0.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this._line0.BackColor = System.Drawing.Color.Gray;
			this._line0.Location = new System.Drawing.Point(0, 0);
			this._line0.Name = "_line0";
			this._line0.Size = new System.Drawing.Size(216, 20);
			this._line0.TabIndex = 2;
			// 
			// _generalImageList
			// 
			this._generalImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_generalImageList.ImageStream")));
			this._generalImageList.TransparentColor = System.Drawing.Color.White;
			this._generalImageList.Images.SetKeyName(0, "");
			this._generalImageList.Images.SetKeyName(1, "");
			this._generalImageList.Images.SetKeyName(2, "");
			this._generalImageList.Images.SetKeyName(3, "");
			this._generalImageList.Images.SetKeyName(4, "");
			// 
			// _openFileDialog
			// 
			this._openFileDialog.DefaultExt = "fns";
			this._openFileDialog.Filter = "FlowChart.NET files(*.fns)|*.fns|All files(*.*)|*.*||";
			this._openFileDialog.Title = "Locate a FlowChart.NET file";
			// 
			// _saveFileDialog
			// 
			this._saveFileDialog.DefaultExt = "fns";
			this._saveFileDialog.FileName = "Untitled";
			this._saveFileDialog.Filter = "FlowChart.NET files(*.fns)|*.fns|All files(*.*)|*.*||";
			this._saveFileDialog.Title = "Save FlowChart.NET diagram";
			// 
			// _openXMLFileDialog
			// 
			this._openXMLFileDialog.DefaultExt = "xml";
			this._openXMLFileDialog.Filter = "XML Files(*.xml)|*.xml|All Files|*.*||";
			this._openXMLFileDialog.Title = "Select the XML file to load";
			// 
			// _tracePathTimer
			// 
			this._tracePathTimer.Tick += new System.EventHandler(this.OnTracePath);
			// 
			// _exportFileDialog
			// 
			this._exportFileDialog.DefaultExt = "xml";
			this._exportFileDialog.FileName = "Untitled";
			this._exportFileDialog.Filter = "XML files(*.xml)|*.xml|All files(*.*)|*.*||";
			this._exportFileDialog.Title = "Export FlowChart.NET diagram";
			// 
			// _importFileDialog
			// 
			this._importFileDialog.DefaultExt = "xml";
			this._importFileDialog.Filter = "XML files(*.xml)|*.xml|All files(*.*)|*.*||";
			this._importFileDialog.Title = "Locate exported FlowChart diagrams";
			// 
			// _ermTimer
			// 
			this._ermTimer.Interval = 40;
			this._ermTimer.Tick += new System.EventHandler(this.OnERMTimer);
			// 
			// _backgroundImageList3
			// 
			this._backgroundImageList3.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_backgroundImageList3.ImageStream")));
			this._backgroundImageList3.TransparentColor = System.Drawing.Color.Transparent;
			this._backgroundImageList3.Images.SetKeyName(0, "");
			// 
			// _backgroundImageList2
			// 
			this._backgroundImageList2.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_backgroundImageList2.ImageStream")));
			this._backgroundImageList2.TransparentColor = System.Drawing.Color.Transparent;
			this._backgroundImageList2.Images.SetKeyName(0, "");
			// 
			// _backgroundImageList
			// 
			this._backgroundImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_backgroundImageList.ImageStream")));
			this._backgroundImageList.TransparentColor = System.Drawing.Color.Transparent;
			this._backgroundImageList.Images.SetKeyName(0, "");
			// 
			// _genderImageList
			// 
			this._genderImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_genderImageList.ImageStream")));
			this._genderImageList.TransparentColor = System.Drawing.Color.Black;
			this._genderImageList.Images.SetKeyName(0, "");
			this._genderImageList.Images.SetKeyName(1, "");
			// 
			// _netImageList
			// 
			this._netImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_netImageList.ImageStream")));
			this._netImageList.TransparentColor = System.Drawing.Color.Black;
			this._netImageList.Images.SetKeyName(0, "");
			this._netImageList.Images.SetKeyName(1, "");
			this._netImageList.Images.SetKeyName(2, "");
			this._netImageList.Images.SetKeyName(3, "");
			this._netImageList.Images.SetKeyName(4, "");
			this._netImageList.Images.SetKeyName(5, "");
			this._netImageList.Images.SetKeyName(6, "");
			// 
			// _frameImageList
			// 
			this._frameImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_frameImageList.ImageStream")));
			this._frameImageList.TransparentColor = System.Drawing.Color.White;
			this._frameImageList.Images.SetKeyName(0, "");
			this._frameImageList.Images.SetKeyName(1, "");
			this._frameImageList.Images.SetKeyName(2, "");
			this._frameImageList.Images.SetKeyName(3, "");
			this._frameImageList.Images.SetKeyName(4, "");
			this._frameImageList.Images.SetKeyName(5, "");
			this._frameImageList.Images.SetKeyName(6, "");
			this._frameImageList.Images.SetKeyName(7, "");
			this._frameImageList.Images.SetKeyName(8, "");
			// 
			// _icons
			// 
			this._icons.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("_icons.ImageStream")));
			this._icons.TransparentColor = System.Drawing.Color.Transparent;
			this._icons.Images.SetKeyName(0, "");
			this._icons.Images.SetKeyName(1, "");
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(768, 518);
			this.Controls.Add(this._mainPanel);
			this.Controls.Add(this._mainSplitter);
			this.Controls.Add(this._descriptionPanel);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Menu = this._mainMenu;
			this.Name = "MainForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "FlowChart.NET Demo";
			this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
			this.Load += new System.EventHandler(this.OnLoad);
			this._descriptionPanel.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this._description)).EndInit();
			this._mainPanel.ResumeLayout(false);
			this._topPanelFrame.ResumeLayout(false);
			this._topPanel.ResumeLayout(false);
			this._panelCode.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this._sourceCode)).EndInit();
			this._panelCodeSettings.ResumeLayout(false);
			this._panelDiagram.ResumeLayout(false);
			this._panelDiagram.PerformLayout();
			((System.Windows.Forms.Control)(this._ruler)).ResumeLayout(false);
			this._bottomPanelFrame.ResumeLayout(false);
			this._bottomPanel.ResumeLayout(false);
			this._binaryTreePanel.ResumeLayout(false);
			this._treeLayoutPanel.ResumeLayout(false);
			this._treeLayoutPanel.PerformLayout();
			this._orthogonalLayoutPanel.ResumeLayout(false);
			this._annealLayoutPanel.ResumeLayout(false);
			this._rotationPanel.ResumeLayout(false);
			this._spanTablePannel.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this._dummy1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this._dummy2)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this._dummy3)).EndInit();
			this._xmlPanel.ResumeLayout(false);
			this._photoAlbumPanel.ResumeLayout(false);
			this._controlHostingPanel.ResumeLayout(false);
			this._findPathPanel.ResumeLayout(false);
			this._ermPanel.ResumeLayout(false);
			this._bigRadialPanel.ResumeLayout(false);
			this._bigRadialPanel.PerformLayout();
			this._patientPanel.ResumeLayout(false);
			this._oviewPanel.ResumeLayout(false);
			this._vesselsPanel.ResumeLayout(false);
			this._dbPanel.ResumeLayout(false);
			this._netSamplePanel.ResumeLayout(false);
			this._netSamplePanel.PerformLayout();
			this._dialoguePanel.ResumeLayout(false);
			this._dragPanel.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this._dragPicture)).EndInit();
			this._genealogyPanel.ResumeLayout(false);
			this._graphPanel.ResumeLayout(false);
			this._clusteredLayoutPanel.ResumeLayout(false);
			this._layeredLayoutPanel.ResumeLayout(false);
			this._layeredLayoutPanel.PerformLayout();
			this._gridLayoutPanel.ResumeLayout(false);
			this._gridLayoutPanel.PerformLayout();
			this._springLayoutPanel.ResumeLayout(false);
			this._springLayoutPanel.PerformLayout();
			this._leftPanel.ResumeLayout(false);
			this._selectedPropsLabelFrame.ResumeLayout(false);
			this._diagramViewPropsLabelFrame.ResumeLayout(false);
			this._stepsListFrame.ResumeLayout(false);
			this._examplesLabelFrame.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.MenuItem _menuItemExit;
		private System.Windows.Forms.MenuItem _menuItemSep1;
		private System.Windows.Forms.MenuItem _menuItemFile;
		private System.Windows.Forms.MenuItem _menuItemClear;
		private System.Windows.Forms.MenuItem _menuItemOpen;
		private System.Windows.Forms.MenuItem _menuItemSave;
		private System.Windows.Forms.MenuItem _menuItemSep5;
		private System.Windows.Forms.MenuItem _menuItemImport;
		private System.Windows.Forms.MenuItem _menuItemImportXML;
		private System.Windows.Forms.MenuItem _menuItemImportVisio;
		private System.Windows.Forms.MenuItem _menuItemExport;
		private System.Windows.Forms.MenuItem _menuItemExportXML;
		private System.Windows.Forms.MenuItem _menuItemExportVisio;
		private System.Windows.Forms.MenuItem _menuItemExportSVG;
		private System.Windows.Forms.MenuItem _menuItemExportPDF;
		private System.Windows.Forms.MenuItem _menuItemPrintPreview;
		private System.Windows.Forms.MenuItem _menuItemPrint;
		private System.Windows.Forms.MenuItem _menuItemSep2;
		private System.Windows.Forms.MainMenu _mainMenu;
		private System.Windows.Forms.MenuItem _menuItemEdit;
		private System.Windows.Forms.MenuItem _menuItemUndo;
		private System.Windows.Forms.MenuItem _menuItemRedo;
		private System.Windows.Forms.MenuItem _menuSep3;
		private System.Windows.Forms.MenuItem _menuCut;
		private System.Windows.Forms.MenuItem _menuCopy;
		private System.Windows.Forms.MenuItem _menuPaste;
		private System.Windows.Forms.MenuItem _menuItemObject;
		private System.Windows.Forms.MenuItem _menuItemDelete;
		private System.Windows.Forms.MenuItem _menuItemSep4;
		private System.Windows.Forms.MenuItem _menuItemGroup;
		private System.Windows.Forms.MenuItem _menuItemUngroup;
		private System.Windows.Forms.MenuItem _menuSep2;
		private System.Windows.Forms.MenuItem _menuUnlock;
		private System.Windows.Forms.MenuItem _menuItemArrow;
		private System.Windows.Forms.MenuItem _menuItemRouteAll;
		private System.Windows.Forms.MenuItem _menuItemView;
		private System.Windows.Forms.MenuItem _menuItemOverview;
		private System.Windows.Forms.MenuItem _menuItemRuler;
		private System.Windows.Forms.MenuItem _menuItemHelp;
		private System.Windows.Forms.MenuItem _menuItemPurchase;
		private System.Windows.Forms.MenuItem _menuItemSep3;
		private System.Windows.Forms.MenuItem _menuItemAbout;
		private System.Windows.Forms.Panel _descriptionPanel;
		private System.Windows.Forms.Button _purchaseBtnBig;
		private AxSHDocVw.AxWebBrowser _description;
		private System.Windows.Forms.Splitter _mainSplitter;
		private System.Windows.Forms.Panel _mainPanel;
		private System.Windows.Forms.Panel _topPanelFrame;
		private TabList _tab;
		private System.Windows.Forms.ImageList _tabImages;
		private System.Windows.Forms.Panel _topPanel;
		private System.Windows.Forms.Panel _panelCode;
		private AxSHDocVw.AxWebBrowser _sourceCode;
		private System.Windows.Forms.Label _line;
		private System.Windows.Forms.Panel _panelCodeSettings;
		private System.Windows.Forms.Button _btnCopySource;
		private System.Windows.Forms.ComboBox _languageCombo;
		private System.Windows.Forms.Label _languageLabel;
		private System.Windows.Forms.Button _btnShow;
		private System.Windows.Forms.Panel _panelDiagram;
		private MindFusion.Diagramming.WinForms.Ruler _ruler;
		private System.Windows.Forms.ContextMenu _menuRuler;
		private System.Windows.Forms.MenuItem _menuMillimeters;
		private System.Windows.Forms.MenuItem _menuPixels;
		private System.Windows.Forms.MenuItem _menuInches;
		private System.Windows.Forms.MenuItem _menuPoints;
		private System.Windows.Forms.MenuItem _menuSep1;
		private System.Windows.Forms.MenuItem _menuPercents;
		private MindFusion.Diagramming.WinForms.DiagramView _diagramView;
		private MindFusion.Diagramming.Diagram _diagram;
		private System.Windows.Forms.ToolBar _toolBar;
		private System.Windows.Forms.ToolBarButton _toolBarZoomIn;
		private System.Windows.Forms.ToolBarButton _toolBarZoomOut;
		private System.Windows.Forms.ToolBarButton _toolBarNoZoom;
		private System.Windows.Forms.ToolBarButton _toolBarSep2;
		private System.Windows.Forms.ToolBarButton _toolBarNodes;
		private System.Windows.Forms.ToolBarButton _toolBarTables;
		private System.Windows.Forms.ToolBarButton _toolBarControls;
		private System.Windows.Forms.ToolBarButton _toolBarContainers;
		private System.Windows.Forms.ToolBarButton _toolBarSep3;
		private System.Windows.Forms.ToolBarButton _toolBarGrid;
		private System.Windows.Forms.ToolBarButton _toolBarStep4;
		private System.Windows.Forms.ToolBarButton _toolBarShadows;
		private System.Windows.Forms.ToolBarButton _toolBarEmboss;
		private System.Windows.Forms.ImageList _toolImages;
		private System.Windows.Forms.Splitter _vSplitter2;
		private System.Windows.Forms.Panel _bottomPanelFrame;
		private System.Windows.Forms.Panel _bottomPanel;
		private System.Windows.Forms.Panel _binaryTreePanel;
		private System.Windows.Forms.Label _balanceLabel;
		private System.Windows.Forms.ComboBox _balanceCombo;
		private System.Windows.Forms.Button _layoutBtn9;
		private System.Windows.Forms.Panel _treeLayoutPanel;
		private System.Windows.Forms.CheckBox _keepGroupsCheck1;
		private System.Windows.Forms.Button _layoutBtn;
		private System.Windows.Forms.TextBox _levelSpacingEdit;
		private System.Windows.Forms.Label _levelSpacingLabel;
		private System.Windows.Forms.Label _directionLabel;
		private System.Windows.Forms.ComboBox _typeCombo;
		private System.Windows.Forms.Label _typeLabel;
		private System.Windows.Forms.ComboBox _directionCombo;
		private System.Windows.Forms.Label _arrowsLabel;
		private System.Windows.Forms.ComboBox _arrowsCombo;
		private System.Windows.Forms.Label _itemSpacingLabel;
		private System.Windows.Forms.TextBox _itemSpacingEdit;
		private System.Windows.Forms.CheckBox _keepRootCheck;
		private System.Windows.Forms.CheckBox _minAreaCheck;
		private System.Windows.Forms.Panel _orthogonalLayoutPanel;
		private System.Windows.Forms.Button _layoutBtn8;
		private System.Windows.Forms.Panel _annealLayoutPanel;
		private System.Windows.Forms.Button _layoutBtn7;
		private System.Windows.Forms.Button _loadGraphBtn1;
		private System.Windows.Forms.Button _loadGraphBtn2;
		private System.Windows.Forms.Button _loadGraphBtn3;
		private System.Windows.Forms.Button _loadGraphBtn4;
		private System.Windows.Forms.Panel _rotationPanel;
		private PictureControl _picture10;
		private PictureControl _picture14;
		private PictureControl _picture13;
		private PictureControl _picture12;
		private PictureControl _picture11;
		private PictureControl _picture1;
		private PictureControl _picture2;
		private PictureControl _picture3;
		private PictureControl _picture4;
		private PictureControl _picture5;
		private PictureControl _picture6;
		private PictureControl _picture7;
		private PictureControl _picture8;
		private PictureControl _picture9;
		private System.Windows.Forms.Label _label14;
		private System.Windows.Forms.Label _label13;
		private System.Windows.Forms.Label _label12;
		private System.Windows.Forms.Label _label11;
		private System.Windows.Forms.Label _label10;
		private System.Windows.Forms.Label _label1;
		private System.Windows.Forms.Label _label2;
		private System.Windows.Forms.Label _label3;
		private System.Windows.Forms.Label _label4;
		private System.Windows.Forms.Label _label5;
		private System.Windows.Forms.Label _label6;
		private System.Windows.Forms.Label _label7;
		private System.Windows.Forms.Label _label8;
		private System.Windows.Forms.Label _label9;
		private System.Windows.Forms.Panel _spanTablePannel;
		private System.Windows.Forms.PictureBox _dummy1;
		private System.Windows.Forms.Button _createBtn;
		private System.Windows.Forms.PictureBox _dummy2;
		private System.Windows.Forms.PictureBox _dummy3;
		private System.Windows.Forms.Panel _xmlPanel;
		private System.Windows.Forms.Button _showSampleBtn;
		private System.Windows.Forms.Button _loadXMLBtn;
		private System.Windows.Forms.Panel _photoAlbumPanel;
		private System.Windows.Forms.Button _createRecordBtn;
		private System.Windows.Forms.Panel _controlHostingPanel;
		private System.Windows.Forms.Label _controlTypeLabel;
		private System.Windows.Forms.ComboBox _controlTypeCombo;
		private System.Windows.Forms.Button _testFormBtn;
		private System.Windows.Forms.Panel _findPathPanel;
		private System.Windows.Forms.Button _tracePathBtn;
		private System.Windows.Forms.Button _findAllPathsBtn;
		private System.Windows.Forms.Button _detectCycleBtn;
		private System.Windows.Forms.Button _findCycleBtn;
		private System.Windows.Forms.Button _findAllCyclesBtn;
		private System.Windows.Forms.Panel _ermPanel;
		private System.Windows.Forms.Button _createEntityBtn;
		private System.Windows.Forms.Panel _bigRadialPanel;
		private System.Windows.Forms.Button _layoutBtn3;
		private System.Windows.Forms.Label _depthLabel;
		private System.Windows.Forms.TextBox _depthEdit;
		private System.Windows.Forms.Panel _patientPanel;
		private System.Windows.Forms.Button _addPatientBtn;
		private System.Windows.Forms.Panel _oviewPanel;
		private System.Windows.Forms.Button _purchaseBtn;
		private System.Windows.Forms.Panel _vesselsPanel;
		private System.Windows.Forms.Button _animateBtn;
		private System.Windows.Forms.Panel _dbPanel;
		private System.Windows.Forms.Button _addFieldBtn;
		private System.Windows.Forms.Button _addTableBtn;
		private System.Windows.Forms.Panel _netSamplePanel;
		private System.Windows.Forms.TextBox _textEdit;
		private System.Windows.Forms.CheckBox _textCheck;
		private System.Windows.Forms.ComboBox _objectsCombo;
		private System.Windows.Forms.Label _objectsLabel;
		private System.Windows.Forms.Panel _dialoguePanel;
		private System.Windows.Forms.Button _takeATourBtn;
		private System.Windows.Forms.Panel _dragPanel;
		private System.Windows.Forms.ListBox _dragList;
		private System.Windows.Forms.PictureBox _dragPicture;
		private System.Windows.Forms.Panel _genealogyPanel;
		private System.Windows.Forms.Button _addPersonBtn;
		private System.Windows.Forms.Label _genderLabel;
		private System.Windows.Forms.ComboBox _genderCombo;
		private System.Windows.Forms.Panel _graphPanel;
		private System.Windows.Forms.Button _parentsBtn;
		private System.Windows.Forms.Button _successorsBtn;
		private System.Windows.Forms.Button _childrenBtn;
		private System.Windows.Forms.Button _incomingBtn;
		private System.Windows.Forms.Button _outgoingBtn;
		private System.Windows.Forms.Button _predecessorsBtn;
		private System.Windows.Forms.Panel _clusteredLayoutPanel;
		private System.Windows.Forms.Button _layoutBtn6;
		private System.Windows.Forms.Panel _layeredLayoutPanel;
		private System.Windows.Forms.CheckBox _keepGroupsCheck4;
		private System.Windows.Forms.TextBox _levelSpacingEdit2;
		private System.Windows.Forms.Label _levelSpacingLabel2;
		private System.Windows.Forms.Label _nodeSpacingLabel;
		private System.Windows.Forms.TextBox _nodeSpacingEdit;
		private System.Windows.Forms.CheckBox _compactCheck;
		private System.Windows.Forms.RadioButton _horizontalRadio;
		private System.Windows.Forms.RadioButton _verticalRadio;
		private System.Windows.Forms.Button _layoutBtn4;
		private System.Windows.Forms.CheckBox _minAreaCheck4;
		private System.Windows.Forms.CheckBox _cascadingLinksCheck;
		private System.Windows.Forms.Panel _gridLayoutPanel;
		private System.Windows.Forms.CheckBox _keepGroupsCheck5;
		private System.Windows.Forms.TextBox _gridSizeEdit;
		private System.Windows.Forms.Label _gridSizeLabel;
		private System.Windows.Forms.TextBox _iterationsEdit2;
		private System.Windows.Forms.Label _iterationsLabel2;
		private System.Windows.Forms.Button _layoutBtn5;
		private System.Windows.Forms.CheckBox _minAreaCheck5;
		private System.Windows.Forms.Panel _springLayoutPanel;
		private System.Windows.Forms.CheckBox _keepGroupsCheck3;
		private System.Windows.Forms.TextBox _iterationsEdit;
		private System.Windows.Forms.Label _iterationsLabel;
		private System.Windows.Forms.TextBox _nodeDistanceEdit;
		private System.Windows.Forms.Label _nodeDistanceLabel;
		private System.Windows.Forms.Button _layoutBtn2;
		private System.Windows.Forms.CheckBox _minAreaCheck3;
		private System.Windows.Forms.Splitter _hSplitter;
		private System.Windows.Forms.Panel _leftPanel;
		private System.Windows.Forms.PropertyGrid _propertyGrid;
		private System.Windows.Forms.Panel _selectedPropsLabelFrame;
		private System.Windows.Forms.Label _selectedPropsLabel;
		private System.Windows.Forms.Label _line2;
		private System.Windows.Forms.Splitter _vSplitter3;
		private System.Windows.Forms.PropertyGrid _propertyGridView;
		private System.Windows.Forms.Panel _diagramViewPropsLabelFrame;
		private System.Windows.Forms.Label _diagramViewPropsLabel;
		private System.Windows.Forms.Label _line1;
		private System.Windows.Forms.Splitter _vSplitter1;
		private System.Windows.Forms.Panel _stepsListFrame;
		private System.Windows.Forms.TreeView _stepsList;
		private System.Windows.Forms.ImageList _stepImages;
		private System.Windows.Forms.Panel _examplesLabelFrame;
		private System.Windows.Forms.Button _btnRight;
		private System.Windows.Forms.Button _btnPrevious;
		private System.Windows.Forms.Label _examplesLabel;
		private System.Windows.Forms.Label _line0;
		private System.Windows.Forms.ImageList _generalImageList;
		private System.Windows.Forms.OpenFileDialog _openFileDialog;
		private System.Windows.Forms.SaveFileDialog _saveFileDialog;
		private System.Windows.Forms.OpenFileDialog _openXMLFileDialog;
		private System.Windows.Forms.Timer _tracePathTimer;
		private System.Windows.Forms.SaveFileDialog _exportFileDialog;
		private System.Windows.Forms.OpenFileDialog _importFileDialog;
		private System.Windows.Forms.Timer _ermTimer;
		private System.Windows.Forms.ImageList _backgroundImageList3;
		private System.Windows.Forms.ImageList _backgroundImageList2;
		private System.Windows.Forms.ImageList _backgroundImageList;
		private System.Windows.Forms.ImageList _genderImageList;
		private System.Windows.Forms.ImageList _netImageList;
		private System.Windows.Forms.ImageList _frameImageList;
		private System.Windows.Forms.ImageList _icons;
	}
}
