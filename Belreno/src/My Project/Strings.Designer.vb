Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Strings

        Private resourceMan As Global.System.Resources.ResourceManager

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Belreno.Strings", GetType(Strings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property DefaultFont() As String
            Get
                Return ResourceManager.GetString("DefaultFont")
            End Get
        End Property

        Friend ReadOnly Property HYT_Str412u() As String
            Get
                Return ResourceManager.GetString("HYT_Str412u")
            End Get
        End Property

        Friend ReadOnly Property Str5() As String
            Get
                Return ResourceManager.GetString("Str5")
            End Get
        End Property

        Friend ReadOnly Property Str6() As String
            Get
                Return ResourceManager.GetString("Str6")
            End Get
        End Property

        Friend ReadOnly Property Str372() As String
            Get
                Return ResourceManager.GetString("Str372")
            End Get
        End Property

        Friend ReadOnly Property Str374() As String
            Get
                Return ResourceManager.GetString("Str374")
            End Get
        End Property

        Friend ReadOnly Property Str376() As String
            Get
                Return ResourceManager.GetString("Str376")
            End Get
        End Property

        Friend ReadOnly Property Str378() As String
            Get
                Return ResourceManager.GetString("Str378")
            End Get
        End Property

        Friend ReadOnly Property Str380() As String
            Get
                Return ResourceManager.GetString("Str380")
            End Get
        End Property

        Friend ReadOnly Property Str382() As String
            Get
                Return ResourceManager.GetString("Str382")
            End Get
        End Property

        Friend ReadOnly Property Str384() As String
            Get
                Return ResourceManager.GetString("Str384")
            End Get
        End Property

        Friend ReadOnly Property Str386() As String
            Get
                Return ResourceManager.GetString("Str386")
            End Get
        End Property

        Friend ReadOnly Property Str388() As String
            Get
                Return ResourceManager.GetString("Str388")
            End Get
        End Property

        Friend ReadOnly Property Str390() As String
            Get
                Return ResourceManager.GetString("Str390")
            End Get
        End Property

        Friend ReadOnly Property Str392() As String
            Get
                Return ResourceManager.GetString("Str392")
            End Get
        End Property

        Friend ReadOnly Property Str408() As String
            Get
                Return ResourceManager.GetString("Str408")
            End Get
        End Property

        Friend ReadOnly Property Str410() As String
            Get
                Return ResourceManager.GetString("Str410")
            End Get
        End Property

        Friend ReadOnly Property Str444() As String
            Get
                Return ResourceManager.GetString("Str444")
            End Get
        End Property

        Friend ReadOnly Property Str446() As String
            Get
                Return ResourceManager.GetString("Str446")
            End Get
        End Property
    End Module
End Namespace
