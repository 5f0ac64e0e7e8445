Imports System.Reflection

''' <summary>
''' Checks two output helpers of ClassJaxaOpenApi: mapping a value to a colour from the prc colour
''' set, and naming the world file that goes with an image.
''' </summary>
Public Class OutputTests
    <Fact>
    Public Sub GetColorTakesTheBandWithTheLargestLowerBoundNotAboveTheValue()
        NewForm()
        ' GetColor is only called after the prc rows are in dtColorset, and every expected colour
        ' below comes from that set.
        taColorset.FillByName(dtColorset, "prc")
        Dim api As New ClassJaxaOpenApi
        ' Folds GetColor's four ByRef outputs into one Color so each case is one assertion;
        ' FromArgb takes alpha first.
        Dim colour = Function(value As Single)
                         Dim R, G, B, A As Integer
                         api.GetColor(value, R, G, B, A)
                         Return Color.FromArgb(A, R, G, B)
                     End Function

        ' A value of -1 is below every band, so it comes back transparent white with alpha 0.
        Assert.Equal(Color.FromArgb(0, 255, 255, 255), colour(-1))
        Assert.Equal(Color.FromArgb(255, 242, 242, 255), colour(0))
        Assert.Equal(Color.FromArgb(255, 0, 65, 255), colour(12.34))
        Assert.Equal(Color.FromArgb(255, 180, 0, 104), colour(80))
    End Sub

    <Fact>
    Public Sub WorldFileNameTakesFirstAndLastLetterOfTheExtension()
        ' GetWorldFileName is non-public, so it is reached by reflection.
        Dim method As MethodInfo = GetType(ClassJaxaOpenApi).GetMethod("GetWorldFileName", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim worldFile = Function(image As String) CStr(method.Invoke(New ClassJaxaOpenApi, {image}))

        ' The extension's first letter, its last letter and "w", lower-cased: TIF gives tfw, jpeg
        ' gives jgw, and a two-letter bm gives bmw.
        Assert.Equal(Path.Combine("out", "a.pgw"), worldFile(Path.Combine("out", "a.png")))
        Assert.Equal(Path.Combine("out", "a.tfw"), worldFile(Path.Combine("out", "a.TIF")))
        Assert.Equal(Path.Combine("out", "a.jgw"), worldFile(Path.Combine("out", "a.jpeg")))
        Assert.Equal(Path.Combine("out", "a.bmw"), worldFile(Path.Combine("out", "a.bm")))
    End Sub
End Class
