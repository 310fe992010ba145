' Groups the exceptions used by the image code for failed bitmap and string conversion, invalid
' canvas or element sizes, and unsupported SetData input. Each of the four conversion and size
' classes puts a fixed sentence first and adds any extra text after a newline. The SetData
' exception instead uses the caller's text exactly as given.
Namespace ImageBase64
Public Module module_Exceptions

    ''' <summary>
    ''' NotInheritable, so this type cannot be subclassed. It can only be caught by its exact type
    ''' or as a general Exception.
    ''' </summary>
    Public NotInheritable Class BitmapToStringConvertionException
        Inherits System.Exception
        Sub New()
            MyBase.New("Can't convert bitmap to a byte stream. Invalid stream.")
        End Sub

        Sub New(message As String)
            ' For example, message "x" gives the fixed sentence, then a newline, then "x".
            MyBase.New("Can't convert bitmap to a byte stream. Invalid stream." & vbNewLine & message)
        End Sub

        ''' <summary>
        ''' The text added after the fixed sentence comes from innerException.Message, not from
        ''' message. innerException must not be Nothing, or reading its Message throws while the
        ''' exception is being built.
        ''' </summary>
        Sub New(message As String, innerException As Exception)
            MyBase.New("Can't convert bitmap to a byte stream. Invalid stream." & vbNewLine & innerException.Message, innerException)
        End Sub
    End Class

    ''' <summary>
    ''' Mirrors the bitmap-to-string class, with its own fixed sentence for the reverse direction.
    ''' </summary>
    Public NotInheritable Class StringToBitmapConvertionException
        Inherits System.Exception
        Sub New()
            MyBase.New("Can't convert byte stream to bitmap. Invalid stream.")
        End Sub

        Sub New(message As String)
            MyBase.New("Can't convert byte stream to bitmap. Invalid stream." & vbNewLine & message)
        End Sub

        Sub New(message As String, innerException As Exception)
            MyBase.New("Can't convert byte stream to bitmap. Invalid stream." & vbNewLine & innerException.Message, innerException)
        End Sub
    End Class


    ''' <summary>
    ''' Same three constructor shapes as the conversion exceptions; only the fixed sentence differs.
    ''' </summary>
    Public NotInheritable Class CanvasSizeInvalid
        Inherits System.Exception
        Sub New()
            MyBase.New("The canvas size (Width or Height), is invalid.")
        End Sub

        Sub New(message As String)
            MyBase.New("The canvas size (Width or Height), is invalid." & vbNewLine & message)
        End Sub

        ''' <summary>
        ''' As in the other classes, this appends innerException.Message and ignores the message
        ''' argument.
        ''' </summary>
        Sub New(message As String, innerException As Exception)
            MyBase.New("The canvas size (Width or Height), is invalid." & vbNewLine & innerException.Message, innerException)
        End Sub
    End Class

    Public NotInheritable Class ElementSizeInvalid
        Inherits System.Exception
        Sub New()
            MyBase.New("The element size (Width or Height), is invalid.")
        End Sub

        Sub New(message As String)
            MyBase.New("The element size (Width or Height), is invalid." & vbNewLine & message)
        End Sub

        Sub New(message As String, innerException As Exception)
            MyBase.New("The element size (Width or Height), is invalid." & vbNewLine & innerException.Message, innerException)
        End Sub
    End Class


    ''' <summary>
    ''' Unlike the classes above, this one is inheritable. Its message overload replaces the default
    ''' text instead of extending it.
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
