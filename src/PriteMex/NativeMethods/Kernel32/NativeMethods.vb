Namespace PriteMex.NativeMethods.Kernel32

Public Class NativeMethods
    Public Const STD_OUTPUT_HANDLE = -11
    Public Const MY_CODE_PAGE = 437

    'Obtém um handle para o módulo Kernel32
    <Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="GetModuleHandle", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Public Shared Function GetModuleHandle(ByVal lpModuleName As String) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="AllocConsole", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Public Shared Function AllocConsole() As Boolean
    End Function

    <Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="AttachConsole", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Public Shared Function AttachConsole(ByVal PID As Integer) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="GetStdHandle", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Public Shared Function GetStdHandle(ByVal nStdHandle As Int32) As IntPtr
    End Function

    ''' <summary>
    ''' Returns DefaultText when LibName is not already loaded in this process, or when the id has
    ''' no string. GetModuleHandle does not load the library. LoadString counts characters, so
    ''' strings longer than the 1024-character buffer are truncated.
    ''' </summary>
    Public Shared Function GetSystemString(ByVal LibName As String, ByVal Ident As UInt32, ByVal DefaultText As String) As String
        'Tenta obter um handle para a biblioteca desejada
        Dim LibHandle As IntPtr = GetModuleHandle(LibName)

        'Veririfica se o handle pode ser capturado
        If Not (LibHandle = IntPtr.Zero) Then

            'Define um novo buffer de string
            Dim tempString As New System.Text.StringBuilder(1024)

            'Executa a captura da string
            Dim ReadBytes = User32.NativeMethods.LoadString(LibHandle, Ident, tempString, 1024)

            'Verifica se algum byte foi retornado pela função
            If ReadBytes > 0 Then
                'Retorna a string capturada com sucesso
                Return tempString.ToString()
            End If
        End If

        'Retorna uma string padrão em caso de erro
        Return DefaultText
    End Function
End Class
End Namespace
