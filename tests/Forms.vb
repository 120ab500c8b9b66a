''' <summary>
''' Opens the Watermark form as the program does and answers the message boxes it shows.
''' </summary>
Module Forms

    ''' <summary>Settings.xml beside the executable, where the program keeps its settings.</summary>
    Public ReadOnly SettingsPath As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Global.Watermark.Settings).Assembly.Location), "Settings.xml")

    ''' <summary>Shows a new Watermark form, which loads Settings.xml.</summary>
    Public Function Open() As Global.Watermark.Watermark
        Dim frm As New Global.Watermark.Watermark
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Clicks the button on its tab and returns the caption of the message box that follows, closing it.</summary>
    Public Function ClickAndCloseMessageBox(ByVal pButton As Button) As String
        Dim strCaption As String = Nothing
        Dim tmrClose As New Timer With {.Interval = 200}
        AddHandler tmrClose.Tick, Sub()
                                      For Each frm As Form In Application.OpenForms
                                          If Not TypeOf frm Is Global.Watermark.Watermark Then
                                              strCaption = frm.Text
                                              frm.Close()
                                              tmrClose.Stop()
                                              Exit For
                                          End If
                                      Next
                                  End Sub
        tmrClose.Start()
        Click(pButton)
        tmrClose.Dispose()
        Return strCaption
    End Function

    ''' <summary>Brings the button's tab to the front and clicks the button.</summary>
    Public Sub Click(ByVal pButton As Button)
        CType(pButton.Parent.Parent, TabControl).SelectedTab = CType(pButton.Parent, TabPage)
        pButton.PerformClick()
    End Sub
End Module
