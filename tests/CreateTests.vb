Imports System.Drawing.Imaging
Imports Watermark

Public Class CreateTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own random folder under the temp path, and xUnit builds a new instance
    ''' for every test, so no test sees another's originals or proofs.
    ''' </summary>
    Private ReadOnly _strFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private ReadOnly _strOriginals As String = IO.Path.Combine(_strFolder, "originals")
    Private ReadOnly _strDestination As String = IO.Path.Combine(_strFolder, "proofs")

    Public Sub New()
        IO.Directory.CreateDirectory(_strOriginals)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete also removes the proofs folder and every file written during the
        ' test.
        IO.Directory.Delete(_strFolder, True)
    End Sub

    ''' <summary>A landscape JPEG, a portrait PNG and a text file in Originals.</summary>
    Private Sub MakeOriginals()
        ' Both pictures differ from the 300x200 preset: the landscape is 400x300, and the
        ' portrait, 300x500, is taller than it is wide.
        Using objLandscape As New Bitmap(400, 300)
            objLandscape.Save(IO.Path.Combine(_strOriginals, "landscape.jpg"), ImageFormat.Jpeg)
        End Using
        Using objPortrait As New Bitmap(300, 500)
            objPortrait.Save(IO.Path.Combine(_strOriginals, "portrait.png"), ImageFormat.Png)
        End Using
        IO.File.WriteAllText(IO.Path.Combine(_strOriginals, "notes.txt"), "no picture")
    End Sub

    Private Function CreateWith(ByVal pSettings As Settings) As Global.Watermark.Watermark
        ' The settings are saved before the form opens, because opening the form loads
        ' Settings.xml.
        Settings.Save(pSettings)
        Dim frm = Forms.Open()
        frm.txtOrigin.Text = _strOriginals
        frm.txtDestination.Text = _strDestination
        Forms.Click(frm.btnCreate)
        Return frm
    End Function

    Private Function Proof(ByVal pstrName As String) As Size
        Using objProof As Image = Image.FromFile(IO.Path.Combine(_strDestination, pstrName))
            ' Every proof must be JPEG data, even portrait.png, which keeps its file name.
            Assert.Equal(ImageFormat.Jpeg.Guid, objProof.RawFormat.Guid)
            Return objProof.Size
        End Using
    End Function

    <Fact>
    Public Sub CreateResizesToThePresetSwappedForPortraitsAndReportsWhatIsNoPicture()
        MakeOriginals()
        Dim frm = CreateWith(New Settings With {.ChangeSize = True, .HighQuality = True})
        ' With no Size set, the preset is 300x200, and the portrait gets it with width and height
        ' swapped, as 200x300.
        Assert.Equal(New Size(300, 200), Proof("landscape.jpg"))
        Assert.Equal(New Size(200, 300), Proof("portrait.png"))
        ' The text file gets no proof; its name is reported in the error box instead.
        Assert.False(IO.File.Exists(IO.Path.Combine(_strDestination, "notes.txt")))
        Assert.Contains("notes.txt", frm.txtError.Text)
        Assert.Equal(100, frm.prgPercent.Value)
        Assert.Equal("Complete", frm.lblProgress.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub CreateKeepsEachPicturesOwnSizeWithChangeSizeOff()
        MakeOriginals()
        Dim frm = CreateWith(New Settings With {.ChangeSize = False, .FileName = False})
        ' With ChangeSize off, each proof keeps its own picture's size, 400x300 and 300x500.
        Assert.Equal(New Size(400, 300), Proof("landscape.jpg"))
        Assert.Equal(New Size(300, 500), Proof("portrait.png"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub CreateCompletesOnAnEmptyFolder()
        ' MakeOriginals is not called, so the originals folder is empty, yet Create still makes
        ' the destination and reaches 100 percent.
        Dim frm = CreateWith(New Settings)
        Assert.True(IO.Directory.Exists(_strDestination))
        Assert.Equal(100, frm.prgPercent.Value)
        Assert.Equal("Complete", frm.lblProgress.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub CreateWithoutOriginalsOrDestinationMakesNothingAndSaysWhatIsMissing()
        Settings.Save(New Settings)
        MakeOriginals()
        Dim frm = Forms.Open()
        frm.txtOrigin.Text = _strOriginals
        ' The first click has an origin but no destination; the second has a destination but an
        ' empty origin.
        Forms.Click(frm.btnCreate)
        Assert.Equal("You must provide a destination directory", frm.errValidation.GetError(frm.txtDestination))
        frm.txtOrigin.Text = ""
        frm.txtDestination.Text = _strDestination
        Forms.Click(frm.btnCreate)
        Assert.Equal("You must provide a source directory", frm.errValidation.GetError(frm.txtOrigin))
        ' Neither failed click created the destination folder.
        Assert.False(IO.Directory.Exists(_strDestination))
        frm.Close()
    End Sub
End Class
