''' <summary>
''' The request handler of the Framework screens' browser. The screens are local pages that reach the
''' program through the INTEROP object, so every request keeps the browser's own handling.
''' </summary>
Public Class CustomProtocolnterop
    Implements CefSharp.IRequestHandler
End Class
