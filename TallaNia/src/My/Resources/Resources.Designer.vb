Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TallaNia.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AboutBP1Text() As String
            Get
                Return ResourceManager.GetString("AboutBP1Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AboutBP2Text() As String
            Get
                Return ResourceManager.GetString("AboutBP2Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AboutBP3Text() As String
            Get
                Return ResourceManager.GetString("AboutBP3Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AboutFreeText() As String
            Get
                Return ResourceManager.GetString("AboutFreeText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AddUsr() As String
            Get
                Return ResourceManager.GetString("AddUsr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AllFiles() As String
            Get
                Return ResourceManager.GetString("AllFiles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ApplyPDC() As String
            Get
                Return ResourceManager.GetString("ApplyPDC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property auto_auto() As String
            Get
                Return ResourceManager.GetString("auto_auto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property b100() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("b100", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property b25() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("b25", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property b50() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("b50", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property b75() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("b75", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property barcode() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("barcode", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property black_with_black() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("black_with_black", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property black_with_blue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("black_with_blue", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property black_with_green() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("black_with_green", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property black_with_orange() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("black_with_orange", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property black_with_red() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("black_with_red", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BlackMark() As String
            Get
                Return ResourceManager.GetString("BlackMark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property blnk16() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("blnk16", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property blnk24() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("blnk24", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property blnk32() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("blnk32", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property bplug() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("bplug", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property C() As String
            Get
                Return ResourceManager.GetString("C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ChargeBat() As String
            Get
                Return ResourceManager.GetString("ChargeBat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Continuous() As String
            Get
                Return ResourceManager.GetString("Continuous", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CouldNC() As String
            Get
                Return ResourceManager.GetString("CouldNC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CouldNSP() As String
            Get
                Return ResourceManager.GetString("CouldNSP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Custom() As String
            Get
                Return ResourceManager.GetString("Custom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Custom1() As String
            Get
                Return ResourceManager.GetString("Custom1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Custom2() As String
            Get
                Return ResourceManager.GetString("Custom2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Custom3() As String
            Get
                Return ResourceManager.GetString("Custom3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CutterJ() As String
            Get
                Return ResourceManager.GetString("CutterJ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property D() As String
            Get
                Return ResourceManager.GetString("D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DefaultD() As String
            Get
                Return ResourceManager.GetString("DefaultD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DefaultEx() As String
            Get
                Return ResourceManager.GetString("DefaultEx", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DieCut() As String
            Get
                Return ResourceManager.GetString("DieCut", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DieCutExtraLight() As String
            Get
                Return ResourceManager.GetString("DieCutExtraLight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DieCutLight() As String
            Get
                Return ResourceManager.GetString("DieCutLight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DieCutMidLight() As String
            Get
                Return ResourceManager.GetString("DieCutMidLight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Disabled() As String
            Get
                Return ResourceManager.GetString("Disabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DisableSt() As String
            Get
                Return ResourceManager.GetString("DisableSt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property disk() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("disk", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DL9000Se() As String
            Get
                Return ResourceManager.GetString("DL9000Se", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DL94inch() As String
            Get
                Return ResourceManager.GetString("DL94inch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DL96inch() As String
            Get
                Return ResourceManager.GetString("DL96inch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DL97inch() As String
            Get
                Return ResourceManager.GetString("DL97inch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DL98inch() As String
            Get
                Return ResourceManager.GetString("DL98inch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DL99inch() As String
            Get
                Return ResourceManager.GetString("DL99inch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DL9POff() As String
            Get
                Return ResourceManager.GetString("DL9POff", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DoesNE() As String
            Get
                Return ResourceManager.GetString("DoesNE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DSExt() As String
            Get
                Return ResourceManager.GetString("DSExt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DSNonExt() As String
            Get
                Return ResourceManager.GetString("DSNonExt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property durasuite() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("durasuite", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property durasuite_gradient() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("durasuite_gradient", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property E() As String
            Get
                Return ResourceManager.GetString("E", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property E01_02Gap() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("E01_02Gap", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property E01_02GapText() As String
            Get
                Return ResourceManager.GetString("E01_02GapText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property E01_03Rib() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("E01_03Rib", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property E01_03RibText() As String
            Get
                Return ResourceManager.GetString("E01_03RibText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property E01_LabelOut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("E01_LabelOut", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property E01_LabelOutText() As String
            Get
                Return ResourceManager.GetString("E01_LabelOutText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property E04_HeadUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("E04_HeadUp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property E10_Cut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("E10_Cut", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property E10_CutText() As String
            Get
                Return ResourceManager.GetString("E10_CutText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EDL9Offline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EDL9Offline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EDL9OfflineText() As String
            Get
                Return ResourceManager.GetString("EDL9OfflineText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Enabled() As String
            Get
                Return ResourceManager.GetString("Enabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EnableL() As String
            Get
                Return ResourceManager.GetString("EnableL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EnableSt() As String
            Get
                Return ResourceManager.GetString("EnableSt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EPrintHeadHot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EPrintHeadHot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EPrintHeadHotText() As String
            Get
                Return ResourceManager.GetString("EPrintHeadHotText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorEr() As String
            Get
                Return ResourceManager.GetString("ErrorEr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ESystem() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ESystem", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EsystemText1() As String
            Get
                Return ResourceManager.GetString("EsystemText1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EsystemText2() As String
            Get
                Return ResourceManager.GetString("EsystemText2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExChemResist() As String
            Get
                Return ResourceManager.GetString("ExChemResist", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext() As String
            Get
                Return ResourceManager.GetString("Ext", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property F() As String
            Get
                Return ResourceManager.GetString("F", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File() As String
            Get
                Return ResourceManager.GetString("File", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FilenameD() As String
            Get
                Return ResourceManager.GetString("FilenameD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FilenameNF() As String
            Get
                Return ResourceManager.GetString("FilenameNF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property gp_ico7ed4() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("gp_ico7ed4", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property hotplug() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("hotplug", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property hotplug1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("hotplug1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property in_in() As String
            Get
                Return ResourceManager.GetString("in_in", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property info_screen_no_text() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("info_screen_no_text", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property info_screen_no_text_arabic() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("info-screen-no-text-arabic", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property InsertCalibrate() As String
            Get
                Return ResourceManager.GetString("InsertCalibrate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidP() As String
            Get
                Return ResourceManager.GetString("InvalidP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidSp() As String
            Get
                Return ResourceManager.GetString("InvalidSp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidSy() As String
            Get
                Return ResourceManager.GetString("InvalidSy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeyboardM() As String
            Get
                Return ResourceManager.GetString("KeyboardM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LabelForge() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LabelForge", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LabelForge1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LabelForge1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LabelForge2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LabelForge2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LoadS() As String
            Get
                Return ResourceManager.GetString("LoadS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LoadS1() As String
            Get
                Return ResourceManager.GetString("LoadS1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ManualFiles() As String
            Get
                Return ResourceManager.GetString("ManualFiles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mctag() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("mctag", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property MemoryF() As String
            Get
                Return ResourceManager.GetString("MemoryF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property N() As String
            Get
                Return ResourceManager.GetString("N", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NA() As String
            Get
                Return ResourceManager.GetString("NA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ndata6() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ndata6", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property NewP() As String
            Get
                Return ResourceManager.GetString("NewP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NewPM() As String
            Get
                Return ResourceManager.GetString("NewPM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property nform6() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("nform6", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property NiceData() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("NiceData", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property NiceForm() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("NiceForm", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property NiceLabel() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("NiceLabel", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property nlabel6() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("nlabel6", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property NoCF() As String
            Get
                Return ResourceManager.GetString("NoCF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoFi() As String
            Get
                Return ResourceManager.GetString("NoFi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property None() As String
            Get
                Return ResourceManager.GetString("None", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NotSu() As String
            Get
                Return ResourceManager.GetString("NotSu", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoXPr() As String
            Get
                Return ResourceManager.GetString("NoXPr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Offline() As String
            Get
                Return ResourceManager.GetString("Offline", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Password() As String
            Get
                Return ResourceManager.GetString("Password", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Petro() As String
            Get
                Return ResourceManager.GetString("Petro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Plug() As String
            Get
                Return ResourceManager.GetString("Plug", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PlugIn() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("PlugIn", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property PremB() As String
            Get
                Return ResourceManager.GetString("PremB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PremC() As String
            Get
                Return ResourceManager.GetString("PremC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PremW() As String
            Get
                Return ResourceManager.GetString("PremW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrinterB() As String
            Get
                Return ResourceManager.GetString("PrinterB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrinterOH() As String
            Get
                Return ResourceManager.GetString("PrinterOH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrinterR() As String
            Get
                Return ResourceManager.GetString("PrinterR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrinterSet() As String
            Get
                Return ResourceManager.GetString("PrinterSet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printertog() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("printertog", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property PrintHO() As String
            Get
                Return ResourceManager.GetString("PrintHO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ptroff() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ptroff", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ptroff1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ptroff1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ptroff11() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ptroff11", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ptron() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ptron", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ptron1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ptron1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property QuickLabel() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("QuickLabel", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Ready() As String
            Get
                Return ResourceManager.GetString("Ready", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property red_with_cardboard() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("red_with_cardboard", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RetypeP() As String
            Get
                Return ResourceManager.GetString("RetypeP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RetypePM() As String
            Get
                Return ResourceManager.GetString("RetypePM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RewinderF() As String
            Get
                Return ResourceManager.GetString("RewinderF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ribbon() As String
            Get
                Return ResourceManager.GetString("Ribbon", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RibbonO() As String
            Get
                Return ResourceManager.GetString("RibbonO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SelectU() As String
            Get
                Return ResourceManager.GetString("SelectU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SettingM() As String
            Get
                Return ResourceManager.GetString("SettingM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShrinkT() As String
            Get
                Return ResourceManager.GetString("ShrinkT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SignLab() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("SignLab", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property SupPercent10() As String
            Get
                Return ResourceManager.GetString("SupPercent10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SupPercent100() As String
            Get
                Return ResourceManager.GetString("SupPercent100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SupPercent15() As String
            Get
                Return ResourceManager.GetString("SupPercent15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SupPercent25() As String
            Get
                Return ResourceManager.GetString("SupPercent25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SupPercent40() As String
            Get
                Return ResourceManager.GetString("SupPercent40", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SupPercent5() As String
            Get
                Return ResourceManager.GetString("SupPercent5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SupPercent50() As String
            Get
                Return ResourceManager.GetString("SupPercent50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SupPercent65() As String
            Get
                Return ResourceManager.GetString("SupPercent65", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SupPercent75() As String
            Get
                Return ResourceManager.GetString("SupPercent75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SupPercent90() As String
            Get
                Return ResourceManager.GetString("SupPercent90", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Supply() As String
            Get
                Return ResourceManager.GetString("Supply", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property supply15() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("supply15", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property supply25() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("supply25", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property supply40() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("supply40", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property supply5() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("supply5", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property supply50() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("supply50", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property supply65() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("supply65", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property supply75() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("supply75", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property supply90() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("supply90", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property supplyfull() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("supplyfull", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property SupplyI() As String
            Get
                Return ResourceManager.GetString("SupplyI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property supplymt() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("supplymt", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property SupplyO() As String
            Get
                Return ResourceManager.GetString("SupplyO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SymbolFiles() As String
            Get
                Return ResourceManager.GetString("SymbolFiles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SyntaxE() As String
            Get
                Return ResourceManager.GetString("SyntaxE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SystemE() As String
            Get
                Return ResourceManager.GetString("SystemE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TagPrintPro() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TagPrintPro", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ToroSe() As String
            Get
                Return ResourceManager.GetString("ToroSe", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Undefined() As String
            Get
                Return ResourceManager.GetString("Undefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property USBDrv() As String
            Get
                Return ResourceManager.GetString("USBDrv", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UserN() As String
            Get
                Return ResourceManager.GetString("UserN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UserNA() As String
            Get
                Return ResourceManager.GetString("UserNA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VideoFiles() As String
            Get
                Return ResourceManager.GetString("VideoFiles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property white_with_cardboard() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("white_with_cardboard", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WriterFiles() As String
            Get
                Return ResourceManager.GetString("WriterFiles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property XPressP() As String
            Get
                Return ResourceManager.GetString("XPressP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Y() As String
            Get
                Return ResourceManager.GetString("Y", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
