Imports Newtonsoft.Json.Linq

Namespace ImageBase64
Public Module module_Exceptions

    ''' <summary>
    ''' Thrown by ImageTemplate.RenderElement when the stored base64 text cannot be turned into a
    ''' bitmap.
    ''' </summary>
    Public Class StringToBitmapConvertionException
        Inherits Exception
        Public Sub New()
            MyBase.New(Message:="A error occoured whilst converting encoded image data into bitmap data.")
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(Message:=message)
        End Sub
    End Class

    ''' <summary>
    ''' Carries a default message naming SetData and unsupported data.
    ''' </summary>
    Public Class InvalidSetDataCallException
        Inherits Exception
        Public Sub New()
            MyBase.New(Message:="The SetData() function caught unsupported data.")
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(Message:=message)
        End Sub
    End Class
End Module
End Namespace
