' Hooks the ASP.NET application and session lifecycle events, but every handler body is empty, so
' requests, authentication, errors and session start or end get no application-level work here.
' The constructor only runs InitializeComponent, which creates an empty component container.
Imports System.Web
Imports System.Web.SessionState

Public Class [Global]
    Inherits System.Web.HttpApplication

#Region " Web フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Web フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    'メモ: 次のプロシージャは Web フォーム デザイナで必要です。
    'コード エディタを使って変更してください。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' アプリケーションが開始されたときに発生します 
    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' セッションが開始されたときに発生します 
    End Sub

    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' 各要求の開始時に発生します 
    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' 使用するセキュリティのタイプの認証を試みます 
    End Sub

    ''' <summary>
    ''' Nothing is logged or cleared here, so unhandled errors follow the default ASP.NET error
    ''' handling.
    ''' </summary>
    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' エラーが発生したときに発生します 
    End Sub

    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' セッションが終了したときに発生します 
    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' アプリケーションが終了したときに発生します 
    End Sub

End Class
