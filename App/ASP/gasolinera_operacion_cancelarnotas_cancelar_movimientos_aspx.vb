' Runs the page defined by privivan.cancelar_movimientos. Setup builds its control tree and
' registers file dependencies before turning on input validation. Requests enter through the
' asynchronous Begin/End pair in ASP compatibility mode, or through the synchronous override.
Namespace ASP

Partial Public Class gasolinera_operacion_cancelarnotas_cancelar_movimientos_aspx
    Inherits privivan.cancelar_movimientos
    Implements System.Web.IHttpAsyncHandler

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Comes after the tree is built, so later reads of form, query or cookie values raise an
        ' error on potentially dangerous input.
        Me.Request.ValidateInput()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -298728141
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overridable Function BeginProcessRequest(ByVal context As System.Web.HttpContext, ByVal cb As System.AsyncCallback, ByVal data As Object) As System.IAsyncResult Implements System.Web.IHttpAsyncHandler.BeginProcessRequest
        ' Must be paired with EndProcessRequest on the same IAsyncResult, which runs the page on a
        ' single-threaded apartment thread.
        Return Me.AspCompatBeginProcessRequest(context, cb, data)
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overridable Sub EndProcessRequest(ByVal ar As System.IAsyncResult) Implements System.Web.IHttpAsyncHandler.EndProcessRequest
        Me.AspCompatEndProcessRequest(ar)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

End Class

End Namespace
