Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class Resource

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("AddContextMenu.Resource", GetType(Resource).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  すべてについて、現在のスレッドの CurrentUICulture プロパティをオーバーライドします
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property IsUserAnAdmin() As String
            Get
                Return ResourceManager.GetString("IsUserAnAdmin", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Notice1() As String
            Get
                Return ResourceManager.GetString("Notice1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RKEY_DIRMENU() As String
            Get
                Return ResourceManager.GetString("RKEY_DIRMENU", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RKEY_EXCELMENU() As String
            Get
                Return ResourceManager.GetString("RKEY_EXCELMENU", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RKEY_PDFMENU() As String
            Get
                Return ResourceManager.GetString("RKEY_PDFMENU", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RKEY_PPMENU() As String
            Get
                Return ResourceManager.GetString("RKEY_PPMENU", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RKEY_WORDMENU() As String
            Get
                Return ResourceManager.GetString("RKEY_WORDMENU", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RKEY_ZIPMENU() As String
            Get
                Return ResourceManager.GetString("RKEY_ZIPMENU", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Title() As String
            Get
                Return ResourceManager.GetString("Title", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
