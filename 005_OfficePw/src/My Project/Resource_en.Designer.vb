Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class Resource_en

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("OfficePw.Resource_en", GetType(Resource_en).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property NoUacAddContextMenu() As String
            Get
                Return ResourceManager.GetString("NoUacAddContextMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NotFoundAddContextMenu() As String
            Get
                Return ResourceManager.GetString("NotFoundAddContextMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TitleAdd() As String
            Get
                Return ResourceManager.GetString("TitleAdd", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoUacDeleteContextMenu() As String
            Get
                Return ResourceManager.GetString("NoUacDeleteContextMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NotFoundDeleteContextMenu() As String
            Get
                Return ResourceManager.GetString("NotFoundDeleteContextMenu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TitleDel() As String
            Get
                Return ResourceManager.GetString("TitleDel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OnlineHelp1() As String
            Get
                Return ResourceManager.GetString("OnlineHelp1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Err() As String
            Get
                Return ResourceManager.GetString("Err", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
