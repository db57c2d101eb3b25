Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' Application class whose event handlers are all empty, so application start and end, session
''' start and end, each request, authentication and errors run with no custom handling here.
''' </summary>
Public Class [Global]
	Inherits System.Web.HttpApplication

#Region " 组件设计器生成的代码 "

	''' <summary>
	''' The constructor only builds the designer component container through InitializeComponent.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'该调用是组件设计器所必需的。
		InitializeComponent()

		'在 InitializeComponent() 调用之后添加任何初始化

	End Sub

	'注意: 以下过程是组件设计器所必需的
	'可以使用组件设计器修改它。
	'不要使用代码编辑器修改它。
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		components = New System.ComponentModel.Container()
	End Sub

#End Region

	Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
		' 在应用程序启动时引发。

	End Sub

	Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
		' 在会话开始时引发。

	End Sub

	Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
		' 在每个请求开始时引发。

	End Sub

	Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
		' 在试图进行任何身份验证时引发。

	End Sub

	Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
		' 在发生错误时引发。

	End Sub

	Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
		' 在会话结尾时引发。

	End Sub

	Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
		' 在应用程序结尾时引发。

	End Sub

End Class
