Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Constants

        Private resourceMan As Global.System.Resources.ResourceManager

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Belreno.Constants", GetType(Constants).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ObsWinFormName() As String
            Get
                Return ResourceManager.GetString("ObsWinFormName")
            End Get
        End Property

        Friend ReadOnly Property PerWinFormName() As String
            Get
                Return ResourceManager.GetString("PerWinFormName")
            End Get
        End Property

        Friend ReadOnly Property PhaseWinFormName() As String
            Get
                Return ResourceManager.GetString("PhaseWinFormName")
            End Get
        End Property

        Friend ReadOnly Property MailObsFileNoInternet() As String
            Get
                Return ResourceManager.GetString("MailObsFileNoInternet")
            End Get
        End Property

        Friend ReadOnly Property MailObsFileNoInternetTitle() As String
            Get
                Return ResourceManager.GetString("MailObsFileNoInternetTitle")
            End Get
        End Property

        Friend ReadOnly Property TessSectorNoInternet() As String
            Get
                Return ResourceManager.GetString("TessSectorNoInternet")
            End Get
        End Property

        Friend ReadOnly Property TessSectorNoInternetTitle() As String
            Get
                Return ResourceManager.GetString("TessSectorNoInternetTitle")
            End Get
        End Property

        Friend ReadOnly Property GuidePath() As String
            Get
                Return ResourceManager.GetString("GuidePath")
            End Get
        End Property

        Friend ReadOnly Property BelrenoWebSiteUrl() As String
            Get
                Return ResourceManager.GetString("BelrenoWebSiteUrl")
            End Get
        End Property

        Friend ReadOnly Property BelrenoUserGuideOnlineUrl() As String
            Get
                Return ResourceManager.GetString("BelrenoUserGuideOnlineUrl")
            End Get
        End Property

        Friend ReadOnly Property LpSupportEmailUrl() As String
            Get
                Return ResourceManager.GetString("LpSupportEmailUrl")
            End Get
        End Property

        Friend ReadOnly Property LpRegisterUrl() As String
            Get
                Return ResourceManager.GetString("LpRegisterUrl")
            End Get
        End Property

        Friend ReadOnly Property HwfpIs() As String
            Get
                Return ResourceManager.GetString("HwfpIs")
            End Get
        End Property

        Friend ReadOnly Property PrsHwFp() As String
            Get
                Return ResourceManager.GetString("PrsHwFp")
            End Get
        End Property

        Friend ReadOnly Property PId() As String
            Get
                Return ResourceManager.GetString("PId")
            End Get
        End Property

        Friend ReadOnly Property PName() As String
            Get
                Return ResourceManager.GetString("PName")
            End Get
        End Property

        Friend ReadOnly Property ButtonOk() As String
            Get
                Return ResourceManager.GetString("ButtonOk")
            End Get
        End Property

        Friend ReadOnly Property HwFpTitle() As String
            Get
                Return ResourceManager.GetString("HwFpTitle")
            End Get
        End Property
    End Module
End Namespace
