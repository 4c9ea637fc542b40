' Supplies the My namespace members for a web project. Computer, User and Log are served lazily
' through thread-safe providers. Request and Response are read from the current HTTP context on
' every access. The whole module is compiled only when _MyType is not Empty.
#If _MyType <> "Empty" Then

Namespace My
    ''' <summary>
    ''' Módulo usando para definir as propriedades que estarão disponíveis no namespace My.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Module MyWebExtension
        ''' <summary>
        ''' Each provider creates its object on the first GetInstance call on a thread and hands
        ''' back that same object on later calls from that thread.
        ''' </summary>
        Private s_Computer As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Devices.ServerComputer)
        Private s_User As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.ApplicationServices.WebUser)
        Private s_Log As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Logging.AspLog)
        ''' <summary>
        ''' Retorna informações sobre o computador host.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Computer() As Global.Microsoft.VisualBasic.Devices.ServerComputer
            Get
                ' The first access on a thread creates the ServerComputer, and later accesses on
                ' that thread reuse it.
                Return s_Computer.GetInstance()
            End Get
        End Property
        ''' <summary>
        ''' Retorna informações do usuário web atual.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property User() As Global.Microsoft.VisualBasic.ApplicationServices.WebUser
            Get
                Return s_User.GetInstance()
            End Get
        End Property
        ''' <summary>
        ''' Retorna o objecto de solicitação.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        <Global.System.ComponentModel.Design.HelpKeyword("My.Request")> _
        Friend ReadOnly Property Request() As Global.System.Web.HttpRequest
            <Global.System.Diagnostics.DebuggerHidden()> _
            Get
                ' The context is read once into a local, so the null test and the Request access
                ' both use the same context.
                Dim CurrentContext As Global.System.Web.HttpContext = Global.System.Web.HttpContext.Current
                If CurrentContext IsNot Nothing Then
                    Return CurrentContext.Request
                End If
                ' Outside a request, such as at startup or on a background thread, there is no
                ' context, so callers get Nothing rather than an exception.
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Retorna o objecto de resposta.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        <Global.System.ComponentModel.Design.HelpKeyword("My.Response")> _
        Friend ReadOnly Property Response() As Global.System.Web.HttpResponse
            <Global.System.Diagnostics.DebuggerHidden()> _
            Get
                Dim CurrentContext As Global.System.Web.HttpContext = Global.System.Web.HttpContext.Current
                If CurrentContext IsNot Nothing Then
                    Return CurrentContext.Response
                End If
                ' Same rule as Request: Nothing is returned when no HTTP context is current.
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Retorna o objeto Asp Log.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Log() As Global.Microsoft.VisualBasic.Logging.AspLog
            Get
                ' The AspLog object comes from the same provider pattern as Computer and User.
                Return s_Log.GetInstance()
            End Get
        End Property

    End Module
End Namespace
#End If
