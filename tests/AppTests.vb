Imports System.Reflection
Imports ImageBase64

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class AppTests

    <Fact>
    Public Sub MainFormShowsEmptyProjectPicture()
        Using Main As New PageMaker2
            Main.Show()
            ' Processes the messages queued by Show, so the checks below run after the form has
            ' handled them.
            Application.DoEvents()
            Assert.Equal("Templateinator", Main.Text)
            Dim Picture As Bitmap = CType(Main.PictureBox1.Image, Bitmap)
            Assert.Equal(Main.PictureBox1.Size, Picture.Size)
        End Using
    End Sub

    <Fact>
    Public Sub AssembliesResolverServesTheEmbeddedLibraries()
        ' Passing True allows a non-public constructor, so the application object can be created
        ' through reflection.
        Dim Program As Object = Activator.CreateInstance(GetType(PageMaker2).Assembly.GetType("My.MyApplication"), True)
        Dim Resolve As MethodInfo = Program.GetType().GetMethod("AssembliesResolver", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each Name As String In {"QRCoder", "Newtonsoft.Json"}
            ' The requested version is arbitrary. Only the simple name of the served assembly is
            ' compared, so the resolver has to match by name.
            Dim Served As Assembly = CType(Resolve.Invoke(Program, {Nothing, New ResolveEventArgs(Name & ", Version=99.0.0.0")}), Assembly)
            Assert.Equal(Name, Served.GetName().Name)
        Next
        ' A name of no embedded library must yield Nothing, so the runtime goes on looking for the
        ' assembly elsewhere.
        Assert.Null(Resolve.Invoke(Program, {Nothing, New ResolveEventArgs("Other")}))
    End Sub

End Class
