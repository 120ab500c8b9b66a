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

End Class
