' Immutable value describing a drop: the dropped text and what kind of item it is.
Namespace PriteMex.UI.Objects

    Public Structure DropData

        Enum DropType
            ''' <summary>
            ''' Unknown is 0, so a default-constructed DropData reports Unknown.
            ''' </summary>
            Unknown = 0
            [String] = 1
            File = 2
            Folder = 3
            Link = 4
        End Enum

        Public ReadOnly Property Data As String
        Public ReadOnly Property Type As DropType

        Public Sub New(Data As String, Type As DropType)
            Me.Data = Data
            Me.Type = Type
        End Sub

    End Structure

End Namespace
