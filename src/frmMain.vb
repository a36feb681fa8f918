' Prints one label to a printer chosen from a combo box, using two drawing routes on the same
' page. The print button checks the printer and copy count, builds a PrintDocument and hooks
' pd_PrintPage. That handler first draws the frame, a picture-box image and text through Graphics
' in millimetres. It then takes the raw device context and writes more lines with Win32 CreateFont
' and TextOut through SetFont and PrintTextOut. SetFont and the page cleanup share mFont and
' mFontOld, so SetFont must run before each PrintTextOut, and the original font must be selected
' back before the device context is released.
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Public Class frmMain

#Region "ファイル情報"
    '--------------------------------------------------------------------------
    '　内容  ： プリンタドライバをGDIで制御するマニュアルを元に作成
    '        　ステータス取得なし
    '  MSDNにあるサンプルに加筆修正したものです。 
    '  
    '    作成日：２００８年２月２９日
    '--------------------------------------------------------------------------
#End Region

#Region "変数やら定数やら 2008.02.29"
    '======== Win32 API宣言 ========
    '┌────────────────────────┐
    '│選択したフォントでのテキストを出力します。              │
    '└────────────────────────┘
    Friend Declare Function TextOut Lib "gdi32.dll" Alias "TextOut" ( _
              ByVal hdc As IntPtr, _
              ByVal nXStart As Integer, _
              ByVal nYStart As Integer, _
              ByVal lpString As String, _
              ByVal cbString As Integer) _
     As Integer

    '┌────────────────────────┐
    '│フォントの作成をします。                                │
    '└────────────────────────┘
    Friend Declare Function CreateFont Lib "gdi32.dll" Alias "CreateFont" ( _
        ByVal nHeight As Integer, _
        ByVal nWidth As Integer, _
        ByVal nEscapement As Integer, _
        ByVal nOrientation As Integer, _
        ByVal fnWeight As Integer, _
        ByVal fdwItalic As Boolean, _
        ByVal fdwUnderline As Boolean, _
        ByVal fdwStrikeOut As Boolean, _
        ByVal fdwCharSet As Integer, _
        ByVal fdwOutputPrecision As Integer, _
        ByVal fdwClipPrecision As Integer, _
        ByVal fdwQuality As Integer, _
        ByVal fdwPitchAndFamily As Integer, _
        ByVal lpszFace As String) _
        As IntPtr

    '┌────────────────────────┐
    '│デバイスコンテキストの選択をします。                  │
    '└────────────────────────┘
    Friend Declare Function SelectObject Lib "gdi32.dll" Alias "SelectObject" ( _
        ByVal hObject As IntPtr, _
        ByVal hFont As IntPtr) _
        As IntPtr

    '┌────────────────────────┐
    '│デバイスコンテキストの削除をします。                  │
    '└────────────────────────┘
    Friend Declare Function DeleteObject Lib "gdi32.dll" Alias "DeleteObject" ( _
                ByVal hObject As IntPtr) _
                As Boolean

    '======== 変数宣言 ========
    Private mFont As IntPtr          'フォントハンドル
    ''' <summary>
    ''' mFontOld holds the font the device context had before the first SetFont; selecting it back
    ''' detaches the current mFont so that font can be deleted, and because selecting mFont again
    ''' returns that same original, mFontOld keeps it across calls.
    ''' </summary>
    Private mFontOld As IntPtr       'フォントハンドル
#End Region

#Region "印刷処理 2008.02.29"
    ''' <summary>
    ''' 印刷実行
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Dim pd As PrintDocument

        Try
            'プリンタ設定の確認 ==========================================
            If Trim(cboPrinter.Text) = String.Empty Then
                MsgBox("出力先のプリンタが設定されていません。", MsgBoxStyle.OkOnly, "ラベル発行")
                Exit Sub
            End If

            ' Validation sits inside the Try so that non-numeric input, which makes CDbl throw,
            ' ends in the general settings message instead of an unhandled error.
            If Trim(txtSu.Text) = String.Empty Then
                MsgBox("枚数が設定されていません。", MsgBoxStyle.OkOnly, "ラベル発行")
                Exit Sub
            ElseIf CDbl(txtSu.Text) <= 0 Then
                MsgBox("枚数の設定に誤りがあります。", MsgBoxStyle.OkOnly, "ラベル発行")
                Exit Sub
            End If

            'エラーが発生した場合の処理 ==================================
        Catch ex As Exception
            MsgBox("ラベル発行の設定に誤りがあります。", MsgBoxStyle.OkOnly, "ラベル発行")
            Exit Sub
        End Try

        '点滅操作の禁止 ==================================================
        cmdPrint.Enabled = False

        'インスタンス生成 ==============================================
        pd = New PrintDocument

        'プリンタ設定 ==================================================
        pd.PrinterSettings.PrinterName = cboPrinter.Text
        ' The count becomes the printer's copy count, so the page handler draws only one label and
        ' the printer repeats it.
        pd.PrinterSettings.Copies = CShort(txtSu.Text)

        '印刷処理 ======================================================
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        Try
            ' pd_PrintPage never sets HasMorePages, so each Print call produces exactly one page.
            pd.Print()
        Catch ex As Exception
            MsgBox("ラベル発行に失敗しました。", MsgBoxStyle.OkOnly, "ラベル発行")
        Finally
            '点滅操作の禁止の解除 ==========================================
            cmdPrint.Enabled = True
            ' The button is re-enabled and the document disposed whether printing succeeded or
            ' threw.
            pd.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' 印刷処理(本体)
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As System.Object, ByVal e As PrintPageEventArgs)

        Const sngPenWidth As Single = 1

        'ペンの作成
        Dim pn As Pen = New Pen(Color.Black, sngPenWidth)
        Try

            Dim sngX As Single = 0           'Positon x
            Dim sngY As Single = 0           'Positon Y
            Dim sngWidth As Single = 0       'Width
            Dim sngHigh As Single = 0        'High (Height)
            Dim sngSize As Single = 0        'Font Size

            Dim hdc As IntPtr                'デバイスコンテキスト用サポートハンドル
            Dim lFontSize As Integer         'デバイスコンテキスト用フォントサイズ
            Dim lXpos As Integer             'デバイスコンテキスト用X Location
            Dim lYpos As Integer             'デバイスコンテキスト用Y Location

            ' ミリメートル単位の設定
            e.Graphics.PageUnit = GraphicsUnit.Millimeter

            'ラベル枠罫線(指定値)===============================================
            sngX = 30
            sngY = 4
            sngWidth = 70
            sngHigh = 70

            ' With PageUnit set to millimetres, this draws a 70 by 70 mm frame whose top-left
            ' corner is 30 mm from the left and 4 mm from the top.
            Call e.Graphics.DrawRectangle(pn, sngX, sngY, sngWidth, sngHigh)


            'ラベル枠罫線(指定値)バーコードをイメージ扱いする ======================
            'ラベル枠罫線(指定値)===============================================
            sngX = 50
            sngY = 8
            sngWidth = 33
            sngHigh = 7

            ' The picture box image is stretched to fill a 33 by 7 mm box inside the frame.
            e.Graphics.DrawImage(picBitMap.Image, sngX, sngY, sngWidth, sngHigh)

            'Font設定
            sngSize = 14
            sngX = 41
            sngY = 18

            ' Font sizes given this way are in points, so PageUnit changes only the positions, not
            ' the text size.
            Using fnt As New Font("ＭＳ ゴシック", sngSize)
                e.Graphics.DrawString("商品コード", fnt, Brushes.Black, sngX, sngY)
            End Using

            sngSize = 16
            sngX = 72
            sngY = 18

            Using fnt As New Font("Arial", sngSize)
                e.Graphics.DrawString("12345", fnt, Brushes.Black, sngX, sngY)
            End Using

            '二行目
            sngSize = 14
            sngX = 41
            sngY = 25

            Using fnt As New Font("ＭＳ ゴシック", sngSize)
                e.Graphics.DrawString("商　品　名", fnt, Brushes.Black, sngX, sngY)
            End Using

            sngSize = 16
            sngX = 72
            sngY = 25

            Using fnt As New Font("Arial", sngSize)
                e.Graphics.DrawString("SATO", fnt, Brushes.Black, sngX, sngY)
            End Using

            '=================文字出力にデバイスコンテキスト使用=================
            '初期化
            lXpos = 0
            lYpos = 0
            lFontSize = 0

            'サポートハンドルの宣言
            hdc = e.Graphics.GetHdc()

            'テッキスト１ 
            lXpos = 42
            ' From here until ReleaseHdc the page is written through the raw handle; all Graphics
            ' drawing is done before GetHdc because Graphics methods cannot be used while the
            ' handle is held.
            lYpos = 33
            lFontSize = 18
            ' SetFont passes the size negated to CreateFont, which asks for a character height of
            ' 18 logical units rather than a cell height, with normal weight 400 and the default
            ' character set.
            Call SetFont(hdc, "漢字", lFontSize)    'フォント設定
            ' Declare defaults to ANSI marshalling, so the count is in bytes: the seven full-width
            ' characters take two bytes each, giving 14.
            PrintTextOut(hdc, lXpos, lYpos, "賞　味　期　限", 14)    'テキスト印刷

            'テキスト２ 
            lXpos = 73
            lYpos = 33
            lFontSize = 18
            Call SetFont(hdc, "X22", lFontSize)     'フォント設定
            ' Single-byte text counts one byte per character, so "12/31" uses 5.
            PrintTextOut(hdc, lXpos, lYpos, "12/31", 5)    'テキスト印刷

            'テキスト３ 
            lXpos = 42
            lYpos = 42
            lFontSize = 18
            Call SetFont(hdc, "漢字", lFontSize)    'フォント設定
            PrintTextOut(hdc, lXpos, lYpos, "ロット（Ｎｏ）", 14)    'テキスト印刷

            'テキスト４ 
            lXpos = 73
            lYpos = 42
            lFontSize = 18
            Call SetFont(hdc, "X22", lFontSize)     'フォント設定
            PrintTextOut(hdc, lXpos, lYpos, "SATO-1", 6)    'テキスト印刷

            'テキスト5 
            lXpos = 53
            lYpos = 53
            lFontSize = 3
            Call SetFont(hdc, "CODE39", lFontSize)     'フォント設定
            PrintTextOut(hdc, lXpos, lYpos, "*SATO*", 6)    'テキスト印刷

            'テキスト6 
            lXpos = 58
            lYpos = 65
            lFontSize = 18
            Call SetFont(hdc, "X21", lFontSize)     'フォント設定
            PrintTextOut(hdc, lXpos, lYpos, "*SATO*", 6)    'テキスト印刷

            'デバイスコンテキストの削除
            SelectObject(hdc, mFontOld)
            ' Deleting is only possible once the original font is back in the context; zeroing
            ' mFont stops the first SetFont on the next page from deleting a handle that is
            ' already gone.
            DeleteObject(mFont)
            mFont = IntPtr.Zero

            'サポートハンドルの解放
            e.Graphics.ReleaseHdc(hdc)

        Catch ex As Exception
            MsgBox("ラベル発行に失敗しました。", MsgBoxStyle.OkOnly, "ラベル発行")
        Finally
            pn.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' フォント設定
    ''' </summary>
    ''' <param name="hdc">デバイスコンテキスト</param>
    ''' <param name="fontFamily">フォント名</param>
    ''' <param name="fontSize">フォントサイズ</param>
    Private Sub SetFont(ByVal hdc As IntPtr, ByVal fontFamily As String, ByVal fontSize As Integer)

        '前のフォントを元に戻して削除
        If mFont <> IntPtr.Zero Then DeleteObject(SelectObject(hdc, mFontOld))

        'フォントライブラリの作成
        mFont = CreateFont(fontSize * (-1), 0, 0, 0, 400, False, False, False, 1, 0, 0, 0, 0, fontFamily)

        'デバイスコンテキストの選択
        mFontOld = SelectObject(hdc, mFont)

    End Sub
    ''' <summary>
    ''' テキストの出力印刷
    ''' </summary>
    ''' <param name="hdc">デバイスコンテキスト</param>
    ''' <param name="intX">位置（横）</param>
    ''' <param name="intY">位置（縦）</param>
    ''' <param name="strPrint">印刷テキスト</param>
    ''' <param name="intCount">キャラクター数</param>
    Private Sub PrintTextOut(ByVal hdc As IntPtr, ByVal intX As Integer, ByVal intY As Integer, ByVal strPrint As String, ByVal intCount As Integer)
        ' Positions arrive in millimetres and are turned into device dots at 0.125 mm per dot,
        ' that is 8 dots per millimetre.
        Dim dblMmPerDot As Double = 0.125
        Dim intDotX As Integer
        Dim intDotY As Integer

        ' For example, 42 mm gives 42 / 0.125 = 336 dots; Convert.ToInt16 rounds to the nearest
        ' value and throws OverflowException for results above 32767, around 4096 mm.
        intDotX = Convert.ToInt16(intX / dblMmPerDot)
        intDotY = Convert.ToInt16(intY / dblMmPerDot)

        ' TextOut draws at the dot position using whatever font SetFont last selected into the
        ' context.
        Call TextOut(hdc, intDotX, intDotY, strPrint, intCount)

    End Sub
#End Region

#Region "終了"
    ''' <summary>
    ''' 処理終了
    ''' </summary>
    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        ' Closing the main form ends the application.
        Call Me.Close()
    End Sub
#End Region

#Region "プリンタの取得 2008.02.29"
    ''' <summary>
    ''' プリンタ取得
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim stPrinter As String

        'コンボボックスのクリアと初期状態の空白項目の追加 ============================
        cboPrinter.Items.Clear()
        ' The blank first entry leaves the printer unselected at start, so the print button's
        ' empty-printer check applies until the user chooses one.
        cboPrinter.Items.Add(String.Empty)

        '指定場所にインストールされているプリンタの取得
        For Each stPrinter In PrinterSettings.InstalledPrinters
            ' Each installed printer name is added in the order PrinterSettings.InstalledPrinters
            ' returns them.
            cboPrinter.Items.Add(stPrinter)
        Next

    End Sub
#End Region

End Class
