Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Belreno.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ASASSN1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ASASSN1")
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BlackCrosshair() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("BlackCrosshair")
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property CollapseDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CollapseDown")
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CollapseUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CollapseUp")
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FrequencyCursor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FrequencyCursor")
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property help_square_new() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help_square_new")
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Minus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Minus")
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Prewhitening() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Prewhitening")
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RadioButtonSel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RadioButtonSel")
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RadioButtonUnsel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RadioButtonUnsel")
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Settings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Settings")
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Significance() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Significance")
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SplashImage2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashImage2")
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Split() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Split")
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Table() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Table")
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Trash() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Trash")
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FontName() As String
            Get
                Return ResourceManager.GetString("FontName")
            End Get
        End Property

        Friend ReadOnly Property Name_SN_Minimize_PB() As String
            Get
                Return ResourceManager.GetString("Name_SN_Minimize_PB")
            End Get
        End Property

        Friend ReadOnly Property Name_SN_Pnl() As String
            Get
                Return ResourceManager.GetString("Name_SN_Pnl")
            End Get
        End Property

        Friend ReadOnly Property Name_SN_RichTB() As String
            Get
                Return ResourceManager.GetString("Name_SN_RichTB")
            End Get
        End Property

        Friend ReadOnly Property Name_SN_Settings_PB() As String
            Get
                Return ResourceManager.GetString("Name_SN_Settings_PB")
            End Get
        End Property

        Friend ReadOnly Property Name_SN_Title_Lbl() As String
            Get
                Return ResourceManager.GetString("Name_SN_Title_Lbl")
            End Get
        End Property

        Friend ReadOnly Property Name_SN_Trash_PB() As String
            Get
                Return ResourceManager.GetString("Name_SN_Trash_PB")
            End Get
        End Property

        Friend ReadOnly Property Name_StickyNote() As String
            Get
                Return ResourceManager.GetString("Name_StickyNote")
            End Get
        End Property

        Friend ReadOnly Property Name_StickyNote_Icon() As String
            Get
                Return ResourceManager.GetString("Name_StickyNote_Icon")
            End Get
        End Property

        Friend ReadOnly Property String4() As String
            Get
                Return ResourceManager.GetString("String4")
            End Get
        End Property

        Friend ReadOnly Property String5() As String
            Get
                Return ResourceManager.GetString("String5")
            End Get
        End Property

        Friend ReadOnly Property String6() As String
            Get
                Return ResourceManager.GetString("String6")
            End Get
        End Property

        Friend ReadOnly Property String7() As String
            Get
                Return ResourceManager.GetString("String7")
            End Get
        End Property

        Friend ReadOnly Property String8() As String
            Get
                Return ResourceManager.GetString("String8")
            End Get
        End Property

        Friend ReadOnly Property laa() As String
            Get
                Return ResourceManager.GetString("laa")
            End Get
        End Property

        Friend ReadOnly Property ldw() As String
            Get
                Return ResourceManager.GetString("ldw")
            End Get
        End Property

        Friend ReadOnly Property ldy() As String
            Get
                Return ResourceManager.GetString("ldy")
            End Get
        End Property

        Friend ReadOnly Property lea() As String
            Get
                Return ResourceManager.GetString("lea")
            End Get
        End Property

        Friend ReadOnly Property lec() As String
            Get
                Return ResourceManager.GetString("lec")
            End Get
        End Property

        Friend ReadOnly Property lev() As String
            Get
                Return ResourceManager.GetString("lev")
            End Get
        End Property

        Friend ReadOnly Property srh() As String
            Get
                Return ResourceManager.GetString("srh")
            End Get
        End Property

        Friend ReadOnly Property srj() As String
            Get
                Return ResourceManager.GetString("srj")
            End Get
        End Property

        Friend ReadOnly Property str14087() As String
            Get
                Return ResourceManager.GetString("str14087")
            End Get
        End Property

        Friend ReadOnly Property str14091() As String
            Get
                Return ResourceManager.GetString("str14091")
            End Get
        End Property

        Friend ReadOnly Property str14092() As String
            Get
                Return ResourceManager.GetString("str14092")
            End Get
        End Property

        Friend ReadOnly Property str33660() As String
            Get
                Return ResourceManager.GetString("str33660")
            End Get
        End Property

        Friend ReadOnly Property str33661() As String
            Get
                Return ResourceManager.GetString("str33661")
            End Get
        End Property

        Friend ReadOnly Property str36318() As String
            Get
                Return ResourceManager.GetString("str36318")
            End Get
        End Property

        Friend ReadOnly Property str36319() As String
            Get
                Return ResourceManager.GetString("str36319")
            End Get
        End Property

        Friend ReadOnly Property str36320() As String
            Get
                Return ResourceManager.GetString("str36320")
            End Get
        End Property

        Friend ReadOnly Property str36321() As String
            Get
                Return ResourceManager.GetString("str36321")
            End Get
        End Property

        Friend ReadOnly Property str40850() As String
            Get
                Return ResourceManager.GetString("str40850")
            End Get
        End Property

        Friend ReadOnly Property str40851() As String
            Get
                Return ResourceManager.GetString("str40851")
            End Get
        End Property
    End Module
End Namespace
