Imports Watermark

Public Class SetupTests

    <Fact>
    Public Sub StartShowsTheSavedCaptionAndAlignment()
        Settings.Save(New Settings With {.DefaultText = "Studio", .TextAlign = TextAlign.BottomRight})
        Dim frm = Forms.Open()
        Assert.Equal("© " & Date.Now.Year & " Studio", frm.txtWatermark.Text)
        Assert.Equal(TextAlign.BottomRight, frm.tapTextAlignPicker.Align)
        Assert.Equal({"Watermark", "Setup", "Errors", "About"}, frm.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
        frm.Close()
    End Sub

    <Fact>
    Public Sub StartShowsALoadFailureOnTheErrorsTab()
        ' With an Opacity of 300 saved, the test checks only that lblError shows something other
        ' than its plain Errors text.
        Settings.Save(New Settings With {.Opacity = 300})
        Dim frm = Forms.Open()
        Assert.NotEqual("Errors", frm.lblError.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub SaveWritesTheSetupTabBesideTheExecutableAndTheNextStartLoadsIt()
        ' Deleting the file first makes the form start from the defaults before the fields are
        ' edited.
        IO.File.Delete(Forms.SettingsPath)
        Dim frm = Forms.Open()
        frm.txtDefault.Text = "Studio"
        frm.chkYear.Checked = False
        frm.chkChangeSize.Checked = True
        ' Slider position 2 is the third ProofSize member, w600h400, which lblSelectedSize must
        ' name after the form is reopened.
        frm.trkProofSize.Value = 2
        frm.tapTextAlignPicker.Align = TextAlign.TopRight
        frm.trkOpacity.Value = 200
        ' Save shows a modal box captioned Settings; the helper's timer closes it so that the
        ' click returns.
        Assert.Equal("Settings", Forms.ClickAndCloseMessageBox(frm.btnSave))
        ' The caption is rebuilt on save: with Year unchecked, "Studio" becomes "© Studio".
        Assert.Equal("© Studio", frm.txtWatermark.Text)
        Assert.True(IO.File.Exists(Forms.SettingsPath))
        frm.Close()

        frm = Forms.Open()
        Assert.Equal("© Studio", frm.txtWatermark.Text)
        Assert.Equal("Studio", frm.txtDefault.Text)
        Assert.False(frm.chkYear.Checked)
        Assert.True(frm.chkCopyright.Checked)
        Assert.True(frm.chkChangeSize.Checked)
        Assert.Equal(2, frm.trkProofSize.Value)
        Assert.Equal("w600h400", frm.lblSelectedSize.Text)
        Assert.Equal(TextAlign.TopRight, frm.tapTextAlignPicker.Align)
        Assert.Equal(200, frm.trkOpacity.Value)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ARejectedOrMissingSettingsFileGivesTheDefaults()
        ' A file that is not settings makes Load give the defaults, whose empty DefaultText leaves
        ' "© " followed by the year and a trailing space.
        IO.File.WriteAllText(Forms.SettingsPath, "not settings")
        Assert.Equal("© " & Date.Now.Year & " ", Settings.Load().Text)
        IO.File.Delete(Forms.SettingsPath)
        ' A missing file also gives the defaults, including the smallest size, w300h200.
        Assert.Equal(ProofSize.w300h200, Settings.Load().Size)
    End Sub

    <Fact>
    Public Sub TheCaptionTakesCopyrightAndYearAsChosen()
        Dim strYear As String = Date.Now.Year.ToString
        Assert.Equal("© " & strYear & " Studio", New Settings With {.DefaultText = "Studio"}.Text)
        Assert.Equal("© Studio", New Settings With {.DefaultText = "Studio", .Year = False}.Text)
        Assert.Equal(strYear & " Studio", New Settings With {.DefaultText = "Studio", .Copyright = False}.Text)
        Assert.Equal("Studio", New Settings With {.DefaultText = "Studio", .Copyright = False, .Year = False}.Text)
    End Sub

    <Fact>
    Public Sub WidthAndHeightAreReadFromTheProofSizeName()
        Dim objSettings As New Settings With {.Size = ProofSize.w450h300}
        ' Both numbers come from the member name: w450h300 gives 450 and 300.
        Assert.Equal(450, objSettings.Width)
        Assert.Equal(300, objSettings.Height)
    End Sub

    <Fact>
    Public Sub TheProofSizeSliderNamesTheSizeAndFollowsChangeSize()
        Settings.Save(New Settings With {.ChangeSize = True})
        Dim frm = Forms.Open()
        frm.trkProofSize.Value = 3
        ' Setting Value does not raise Scroll, so OnScroll is invoked through reflection to make
        ' the form update the label for position 3.
        GetType(TrackBar).GetMethod("OnScroll", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm.trkProofSize, {EventArgs.Empty})
        Assert.Equal("w750h500", frm.lblSelectedSize.Text)
        Assert.True(frm.trkProofSize.Enabled AndAlso frm.lblProofSize.Enabled AndAlso frm.lblSelectedSize.Enabled)
        ' Unchecking ChangeSize disables the slider and both of its labels; checking it again
        ' enables all three.
        frm.chkChangeSize.Checked = False
        Assert.False(frm.trkProofSize.Enabled OrElse frm.lblProofSize.Enabled OrElse frm.lblSelectedSize.Enabled)
        frm.chkChangeSize.Checked = True
        Assert.True(frm.trkProofSize.Enabled AndAlso frm.lblProofSize.Enabled AndAlso frm.lblSelectedSize.Enabled)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ThePickerReadsBackEveryAlignmentSet()
        Dim frm = Forms.Open()
        ' Each of the nine alignments must read back as set.
        For Each objAlign As TextAlign In [Enum].GetValues(GetType(TextAlign))
            frm.tapTextAlignPicker.Align = objAlign
            Assert.Equal(objAlign, frm.tapTextAlignPicker.Align)
        Next
        frm.Close()
    End Sub
End Class
