Imports DrvGDI.VB

''' <summary>The program's jobs, driven through its own form as a user drives them.</summary>
Public Class FrmMainTests

    ''' <summary>
    ''' Runs the program through its own application object, so startup and shutdown take the path a
    ''' user gets.
    ''' </summary>
    <Fact>
    Public Sub StartShowsTheWindowAndEndClosesIt()
        Dim app As New Global.DrvGDI.VB.My.MyApplication()
        Dim seen As String() = Nothing
        ' Run blocks until the main form closes, so this timer inspects and closes the window from
        ' inside the message loop.
        Dim look As New Timer With {.Interval = 200}
        AddHandler look.Tick,
            Sub()
                ' Stopped first so the handler runs once.
                look.Stop()
                Dim shown As frmMain = CType(Application.OpenForms(0), frmMain)
                seen = {shown.fixPrinter.Text, shown.fixMaisu.Text, shown.txtSu.Text, shown.fixMai.Text, shown.cmdPrint.Text, shown.cmdEnd.Text}
                shown.cmdEnd.PerformClick()
            End Sub
        look.Start()
        app.Run(New String() {})
        Assert.Equal({"プリンタ", "枚数", "1", "枚", "印刷", "終了"}, seen)
        ' Passing shows the end button closed the main form and left no window open.
        Assert.Empty(Application.OpenForms)
    End Sub

    <Fact>
    Public Sub LoadListsABlankEntryThenThePrinters()
        Using form As New frmMain()
            form.Show()
            ' The blank item must precede the printer name.
            Assert.Equal(Of Object)({"", "LABEL"}, form.cboPrinter.Items.Cast(Of Object)())
        End Using
    End Sub

    <Fact>
    Public Sub PrintSendsTheLabelsWithAllTheirTexts()
        ' Clearing first keeps labels from earlier tests out of the count.
        FormDriver.ClearLabels()
        Using form As New frmMain()
            form.Show()
            form.cboPrinter.SelectedItem = "LABEL"
            form.txtSu.Text = "2"
            ' An empty list means no message box appeared.
            Assert.Empty(FormDriver.Click(form.cmdPrint))
            Assert.True(form.cmdPrint.Enabled)
        End Using
        ' Labels may arrive after the click returns; the wait gives up after 30 s, leaving the
        ' short count to the assert.
        Dim labels As String() = FormDriver.WaitForLabels(2)
        Assert.Equal(2, labels.Length)
        Dim text As String = FormDriver.TextOf(labels(0))
        For Each expected As String In {"商品コード", "12345", "賞　味　期　限", "12/31", "ロット（Ｎｏ）", "SATO-1", "*SATO*"}
            Assert.Contains(expected, text)
        Next
    End Sub

    <Fact>
    Public Sub PrintPageSelectsTheDeviceContextsOwnFontBack()
        Using form As New frmMain(), page As New Drawing.Bitmap(800, 600), g As Drawing.Graphics = Drawing.Graphics.FromImage(page)
            Dim hdc As IntPtr = g.GetHdc()
            ' Selecting the test's own font first lets the handle returned later show what
            ' pd_PrintPage left selected.
            Dim own As IntPtr = frmMain.CreateFont(-18, 0, 0, 0, 400, False, False, False, 1, 0, 0, 0, 0, "Arial")
            frmMain.SelectObject(hdc, own)
            g.ReleaseHdc(hdc)
            Dim area As New Drawing.Rectangle(0, 0, 800, 600)
            ' pd_PrintPage is non-public, so reflection calls it with a page event built on the
            ' bitmap's Graphics.
            GetType(frmMain).GetMethod("pd_PrintPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {form, New Drawing.Printing.PrintPageEventArgs(g, area, area, New Drawing.Printing.PageSettings())})
            hdc = g.GetHdc()
            Dim selected As IntPtr = frmMain.SelectObject(hdc, IntPtr.Zero)
            g.ReleaseHdc(hdc)
            Assert.Equal(own, selected)
        End Using
    End Sub

    ''' <summary>
    ''' Each row gives a printer choice and count text with the single message expected.
    ''' </summary>
    <Theory>
    <InlineData("", "1", "出力先のプリンタが設定されていません。")>
    <InlineData("LABEL", "", "枚数が設定されていません。")>
    <InlineData("LABEL", "0", "枚数の設定に誤りがあります。")>
    <InlineData("LABEL", "x", "ラベル発行の設定に誤りがあります。")>
    Public Sub PrintRefusesAWrongSettingWithItsMessage(ByVal printer As String, ByVal count As String, ByVal message As String)
        FormDriver.ClearLabels()
        Using form As New frmMain()
            form.Show()
            form.cboPrinter.SelectedItem = printer
            form.txtSu.Text = count
            Assert.Equal({message}, FormDriver.Click(form.cmdPrint))
            Assert.True(form.cmdPrint.Enabled)
        End Using
        ' Gives any wrongly started print job two seconds to write a label before the folder is
        ' checked.
        Threading.Thread.Sleep(2000)
        Assert.Empty(IO.Directory.GetFiles(FormDriver.LabelFolder))
    End Sub

    <Fact>
    Public Sub PrintReportsAFailureWhileDrawing()
        Using form As New frmMain()
            form.Show()
            form.cboPrinter.SelectedItem = "LABEL"
            ' Without the picture, drawing fails and the failure message must appear.
            form.picBitMap.Image = Nothing
            Assert.Equal({"ラベル発行に失敗しました。"}, FormDriver.Click(form.cmdPrint))
            Assert.True(form.cmdPrint.Enabled)
        End Using
    End Sub
End Class
