''' <summary>
''' Draws numbers from 1 to 75 without repeats, showing a spinning digit animation until the user or
''' an auto-stop timer halts it, with the form scaled to the screen's working area. Load has to run
''' ZoomSize, then SetLayout, then create the bitmaps, because the canvases copy the picture boxes'
''' already scaled sizes. The START/STOP button switches between two states. One is a spinning state
''' with Timer1 animating, Timer2 optionally auto-stopping and a looping sound. The other is
''' RouletteStop, which picks the number, plays a short countdown and redraws the list of drawn
''' numbers. The iNumLst table, iSuCnt and bRouFlg are shared by the draw, reset and timer handlers,
''' and the unmanaged font memory lives until FormClosed frees it.
''' </summary>
Public Class Bin5

    Dim Pfc As System.Drawing.Text.PrivateFontCollection
    Dim FontPtr As IntPtr
    Dim Fnt As Font
    Dim Fnt2 As Font
    Dim Canvas As Bitmap
    Dim Canvas2 As Bitmap
    Dim RouletteGrph As Graphics
    Dim SuListGrph As Graphics
    Dim Player As System.Media.SoundPlayer = Nothing
    Dim bRouFlg As Boolean
    ''' <summary>
    ''' Indexed 0 to 75, so it has 76 slots, and 1 marks a number already drawn. Slot 0 is kept at 1
    ''' so the draw loop, which picks from 0 to 75, never settles on it.
    ''' </summary>
    Dim iNumLst(75) As Integer
    ''' <summary>
    ''' Count of numbers drawn since the last reset. Once it reaches 75 the start button stays
    ''' disabled, which also keeps the draw loop from running when no free number is left.
    ''' </summary>
    Dim iSuCnt As Integer
    ''' <summary>
    ''' Frame position of the spin animation, from 0 to 9. It is not reset between spins or by
    ''' ResetBtn, so each spin resumes where the last one stopped.
    ''' </summary>
    Dim iRouIdx As Integer
    ''' <summary>
    ''' True while the form is at full width with the list visible; ListBtn_Click flips it.
    ''' </summary>
    Dim bFormSize As Boolean
    ''' <summary>
    ''' Scale factor set by ZoomSize and applied to every control size, position and font.
    ''' </summary>
    Dim dZoomSize As Double
    Const APPSIZEX1 As Integer = 276
    Const APPSIZEX2 As Integer = 432
    Const APPSIZEY As Integer = 240
    Const APPSIZEX1BAR As Integer = 282
    Const APPSIZEX2BAR As Integer = 438
    Const APPSIZEYBAR As Integer = 272
    Const RATIO As Double = 1.8
    Const RATIOBAR As Double = 1.61

    Private Sub Bin5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iInitNum As Integer = 0

        '表示サイズ調整
        Call ZoomSize()

        'レイアウト調整
        Call SetLayout()

        'フォント初期設定
        Pfc = New System.Drawing.Text.PrivateFontCollection()
        ' AddMemoryFont takes a pointer, so the resource bytes are copied to unmanaged memory
        ' first. The collection reads that memory while the fonts are in use, so it is freed only
        ' when the form closes.
        Dim bytes As Byte() = My.Resources.SevenSeg()
        ' SizeOf(Byte) is 1, so the block is exactly bytes.Length long.
        FontPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal( _
         System.Runtime.InteropServices.Marshal.SizeOf(GetType(Byte)) * bytes.Length)
        System.Runtime.InteropServices.Marshal.Copy(bytes, 0, FontPtr, bytes.Length)
        Pfc.AddMemoryFont(FontPtr, bytes.Length)
        ' Both fonts use the first family loaded from the resource, and their sizes follow
        ' dZoomSize; at a zoom of 2 the large digits are 256 points and the list text is 24.
        Fnt = New System.Drawing.Font(Pfc.Families(0), 128 * dZoomSize)
        Fnt2 = New System.Drawing.Font(Pfc.Families(0), 12 * dZoomSize)

        'カンバス設定
        Canvas = New System.Drawing.Bitmap(RoulettePic.Width, RoulettePic.Height)
        ' Canvas is sized from RoulettePic after SetLayout scaled it, so drawing coordinates match
        ' the displayed area; all drawing goes through these Graphics objects before the bitmap is
        ' assigned as the picture box image.
        RouletteGrph = System.Drawing.Graphics.FromImage(Canvas)
        Canvas2 = New System.Drawing.Bitmap(SuListPic.Width, SuListPic.Height)
        SuListGrph = System.Drawing.Graphics.FromImage(Canvas2)

        Player = New System.Media.SoundPlayer()

        'ルーレットタイマー　OFF
        Timer1.Enabled = False

        'ルーレットフラグ　OFF
        bRouFlg = False

        'フォームサイズフラグ　表示
        bFormSize = True

        'スピンカウンタ　0
        iSuCnt = 0

        'ルーレットカウンタ
        iRouIdx = 0

        'ボタン文字列　"start"
        RouletteBtn.Text = "START"

        '数字初期設定
        RouletteGrph.DrawString("00", Fnt, Brushes.Blue, 0.0F, 0.0F)
        RoulettePic.Image = Canvas

        '出現数リスト初期設定　1:出現 0:未出現
        iNumLst(0) = 1
        For iInitNum = 1 To 75
            iNumLst(iInitNum) = 0
        Next

    End Sub
    Private Sub ZoomSize()

        Dim dRate As Double
        Dim Rect As Rectangle
        Dim Pnt As Point = New Point(0, 0)
        Me.Location = Pnt

        ' The form is moved to the top-left first, so the working area read is the one of the
        ' screen containing the origin.
        Rect = Screen.GetWorkingArea(Pnt)
        dRate = Rect.Width / Rect.Height

        ' Picks the limiting dimension. A 1920 by 1040 working area has a ratio of about 1.85,
        ' above 1.61, so height decides, and a form 272 pixels high would get 1040 / 272 ≈ 3.82.
        ' At 1.61 or below, width decides instead.
        If dRate <= RATIOBAR Then
            dZoomSize = Rect.Width / Me.Width
        Else
            dZoomSize = Rect.Height / Me.Height
        End If

    End Sub
    Private Sub SetLayout()

        ' Width is rebuilt from the fixed full-width constant, while height scales the designer
        ' height. ListBtn_Click later switches between this width and the narrow one.
        Me.Width = CInt(APPSIZEX2BAR * dZoomSize)
        Me.Height = CInt(Me.Height * dZoomSize)



        'レイアウト調整(RoulettePic)
        Dim Pnt = New Point With {
            .X = CInt(CSng(RoulettePic.Location.X * dZoomSize)),
            .Y = CInt(CSng(RoulettePic.Location.Y * dZoomSize))
        }
        ' Each control's position and size are multiplied by the same factor, so the layout keeps
        ' its proportions. CInt rounds to the nearest whole pixel, with ties going to the even
        ' value.
        RoulettePic.Location = Pnt
        Dim Size = New Size With {
            .Width = CInt(RoulettePic.Size.Width * dZoomSize),
            .Height = CInt(RoulettePic.Size.Height * dZoomSize)
        }
        RoulettePic.Size = Size


        'レイアウト調整(SuListPic)
        Pnt = New Point With {
            .X = CInt(CSng(SuListPic.Location.X * dZoomSize)),
            .Y = CInt(CSng(SuListPic.Location.Y * dZoomSize))
        }
        SuListPic.Location = Pnt
        Size = New Size With {
            .Width = CInt(SuListPic.Size.Width * dZoomSize),
            .Height = CInt(SuListPic.Size.Height * dZoomSize)
        }
        SuListPic.Size = Size


        'レイアウト調整(RouletteBtn)
        Pnt = New Point With {
            .X = CInt(CSng(RouletteBtn.Location.X * dZoomSize)),
            .Y = CInt(CSng(RouletteBtn.Location.Y * dZoomSize))
        }
        RouletteBtn.Location = Pnt
        Size = New Size With {
            .Width = CInt(RouletteBtn.Size.Width * dZoomSize),
            .Height = CInt(RouletteBtn.Size.Height * dZoomSize)
        }
        RouletteBtn.Size = Size

        Dim dFontSize As Single = 18 * dZoomSize
        ' The button and checkbox fonts are recreated at 18, 14, 14 and 10 points times the zoom.
        RouletteBtn.Font = New Font("MS UI Gothic", dFontSize, FontStyle.Regular)

        'レイアウト調整(ResetBtn)
        Pnt = New Point With {
            .X = CInt(CSng(ResetBtn.Location.X * dZoomSize)),
            .Y = CInt(CSng(ResetBtn.Location.Y * dZoomSize))
        }
        ResetBtn.Location = Pnt
        Size = New Size With {
            .Width = CInt(ResetBtn.Size.Width * dZoomSize),
            .Height = CInt(ResetBtn.Size.Height * dZoomSize)
        }
        ResetBtn.Size = Size

        dFontSize = 14 * dZoomSize
        ResetBtn.Font = New Font("MS UI Gothic", dFontSize, FontStyle.Regular)

        'レイアウト調整(ListBtn)
        Pnt = New Point With {
            .X = CInt(CSng(ListBtn.Location.X * dZoomSize)),
            .Y = CInt(CSng(ListBtn.Location.Y * dZoomSize))
        }
        ListBtn.Location = Pnt
        Size = New Size With {
            .Width = CInt(ListBtn.Size.Width * dZoomSize),
            .Height = CInt(ListBtn.Size.Height * dZoomSize)
        }
        ListBtn.Size = Size

        dFontSize = 14 * dZoomSize
        ListBtn.Font = New Font("MS UI Gothic", dFontSize, FontStyle.Regular)


        'レイアウト調整(AutoChk)
        Pnt = New Point With {
            .X = CInt(CSng(AutoChk.Location.X * dZoomSize)),
            .Y = CInt(CSng(AutoChk.Location.Y * dZoomSize))
        }
        AutoChk.Location = Pnt
        Size = New Size With {
            .Width = CInt(AutoChk.Size.Width * dZoomSize),
            .Height = CInt(AutoChk.Size.Height * dZoomSize)
        }
        AutoChk.Size = Size

        dFontSize = 10 * dZoomSize
        AutoChk.Font = New Font("MS UI Gothic", dFontSize, FontStyle.Regular)

    End Sub
    Private Sub Bin5_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' The fonts and the collection are disposed before FreeHGlobal, so the font memory is
        ' released only after nothing reads it.
        Pfc.Dispose()
        Fnt.Dispose()
        Fnt2.Dispose()
        Canvas.Dispose()
        Canvas2.Dispose()
        RouletteGrph.Dispose()
        SuListGrph.Dispose()
        Player.Dispose()
        System.Runtime.InteropServices.Marshal.FreeHGlobal(FontPtr)

    End Sub
    ''' <summary>
    ''' One button both starts and stops the spin; bRouFlg decides which.
    ''' </summary>
    Private Sub RouletteBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RouletteBtn.Click

        'ルーレットフラグ [ON]
        If bRouFlg = True Then
            'ルーレットフラグ [OFF]
            Call RouletteStop()
        Else

            bRouFlg = True

            'ルーレットタイマー　ON
            Timer1.Enabled = True
            ' Timer1 drives the spinning frames in Timer1_Tick until RouletteStop or ResetBtn
            ' stops it.
            Call Timer1.Start()

            'オートチェックタイマー
            If AutoChk.Checked Then
                ' When Timer2 fires, it ends the spin by calling RouletteStop.
                ' AutoChk_CheckedChanged can also start or stop it mid-spin.
                Timer2.Enabled = True
                Call Timer2.Start()
            End If

            'RESETボタン押下不可
            ResetBtn.Enabled = False

            'ボタン文字列　"stop"
            RouletteBtn.Text = "STOP"

            ' The loop sound keeps playing until PlaySound swaps the stream in RouletteStop.
            Call PlayLoopSound()

        End If

    End Sub
    ''' <summary>
    ''' Runs entirely on the UI thread, and the countdown's Thread.Sleep calls block it for 900 ms
    ''' in total (200 + 300 + 400). That is why the button is disabled first and each frame is
    ''' forced to paint with Refresh.
    ''' </summary>
    Private Sub RouletteStop()

        Dim iCnt As Integer = 0
        Dim iNum As Integer = 0
        Dim sStr As String = ""

        '更新不可
        RouletteBtn.Enabled = False

        'ランダムインスタンス生成
        Dim rand As Random = New Random(Now.Millisecond())
        ' Retries random picks from 0 to 75 until one hits a slot still at 0. Slot 0 is always 1,
        ' so 0 is never drawn. The loop ends only while an undrawn number remains, which the
        ' iSuCnt < 75 gate at the end guarantees. The generator is seeded from the current
        ' millisecond, so only 1000 distinct seeds exist.
        Do
            iNum = rand.Next(76)
        Loop While iNumLst(iNum) <> 0

        '出現数リスト更新
        iNumLst(iNum) = 1

        'スピンカウント
        iSuCnt = iSuCnt + 1


        'ルーレットタイマー　OFF
        Call Timer1.Stop()
        ' Both timers stop before the countdown so that no tick redraws the canvas or calls
        ' RouletteStop again while it runs.
        Timer1.Enabled = False

        'オートストップタイマー　OFF
        Call Timer2.Stop()
        Timer2.Enabled = False

        'ルーレットフラグ　OFF
        bRouFlg = False

        'スロー表示
        For iCnt = 3 To 1 Step -1

            Call PlaySound()

            'RoulettePic UPDATE
            RouletteGrph.Clear(Color.Empty)

            ' Shows the three numbers below the result, 200, 300 then 400 ms apart. Below 1 they
            ' wrap round from 75: for 2 the frames are 74, 75, 01, then 02.
            If iNum - iCnt >= 1 Then
                RouletteGrph.DrawString((iNum - iCnt).ToString("00"), Fnt, Brushes.Blue, 0.0F, 0.0F)
            Else
                RouletteGrph.DrawString((75 + iNum - iCnt).ToString("00"), Fnt, Brushes.Blue, 0.0F, 0.0F)
            End If

            'RoulettePic描画
            RoulettePic.Image = Canvas
            ' Without Refresh the blocked UI thread would not paint the intermediate frames.
            RoulettePic.Refresh()

            System.Threading.Thread.Sleep(500 - (100 * iCnt))

        Next

        ' The final tick sound plays, then the drawn number itself is shown.
        Call PlaySound()

        'RoulettePic UPDATE
        RouletteGrph.Clear(Color.Empty)
        RouletteGrph.DrawString(iNum.ToString("00"), Fnt, Brushes.Blue, 0.0F, 0.0F)

        'RoulettePic描画
        RoulettePic.Image = Canvas

        'SuListPic UPDATE
        SuListGrph.Clear(Color.Empty)

        ' Builds the list as 15 rows of 5. Drawn numbers appear as two digits, undrawn ones as
        ' four spaces, with two spaces between columns. If only 7 is drawn, the second row covers
        ' 6 to 10 and shows 07 in its second column.
        For iCnt = 1 To 75
            If iNumLst(iCnt) = 1 Then
                sStr = sStr & iCnt.ToString("00")
            Else
                sStr = sStr & "    "
            End If

            If (iCnt Mod 5) = 0 Then
                sStr = sStr & ControlChars.NewLine
            Else
                sStr = sStr & "  "
            End If
        Next

        SuListGrph.DrawString(sStr, Fnt2, Brushes.Blue, 0.0F, 5.0F)

        SuListPic.Image = Canvas2

        'RESETボタン押下可
        ResetBtn.Enabled = True

        'ボタン文字列　"start"
        RouletteBtn.Text = "START"

        '更新可
        If iSuCnt < 75 Then
            ' After the 75th draw the button stays disabled until ResetBtn re-enables it.
            RouletteBtn.Enabled = True
        End If

    End Sub
    Private Sub ResetBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetBtn.Click

        Dim result As DialogResult
        Dim iNumInit As Integer = 0

        ' Button2 (Cancel) is the default, so pressing Enter by accident keeps the draws.
        result = MessageBox.Show("リセットしますがよろしいですか？", _
                                "確認", _
                                MessageBoxButtons.OKCancel, _
                                MessageBoxIcon.Question, _
                                MessageBoxDefaultButton.Button2)

        If result = DialogResult.OK Then

            '出現数リスト初期設定　1:出現 0:未出現
            iNumLst(0) = 1
            ' Restores the same state as Load: slot 0 marked, 1 to 75 cleared.
            For iNumInit = 1 To 75
                iNumLst(iNumInit) = 0
            Next

            'ルーレットタイマー　OFF
            Call Timer1.Stop()
            Timer1.Enabled = False

            'ルーレットフラグ　OFF
            bRouFlg = False

            'スピンカウンタをゼロクリア
            iSuCnt = 0

            'ボタン文字列　"start"
            RouletteBtn.Text = "START"

            'RoulettePic UPDATE
            RouletteGrph.Clear(Color.Empty)
            RouletteGrph.DrawString("00", Fnt, Brushes.Blue, 0.0F, 0.0F)

            'RoulettePic描画
            RoulettePic.Image = Canvas

            'SuListPic UPDATE
            SuListGrph.Clear(Color.Empty)

            'SuListPic描画
            SuListPic.Image = Canvas2

            '更新可能
            RouletteBtn.Enabled = True

        End If

    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        'RoulettePic UPDATE
        RouletteGrph.Clear(Color.Empty)

        ' Values 0 to 8 draw a frame of two consecutive digits and advance. Value 9 falls to Case
        ' Else, draws 90 and wraps back to 0, giving ten frames per cycle.
        Select Case iRouIdx
            Case 0
                RouletteGrph.DrawString("01", Fnt, Brushes.Blue, 0.0F, 0.0F)
                iRouIdx += 1
            Case 1
                RouletteGrph.DrawString("12", Fnt, Brushes.Blue, 0.0F, 0.0F)
                iRouIdx += 1
            Case 2
                RouletteGrph.DrawString("23", Fnt, Brushes.Blue, 0.0F, 0.0F)
                iRouIdx += 1
            Case 3
                RouletteGrph.DrawString("34", Fnt, Brushes.Blue, 0.0F, 0.0F)
                iRouIdx += 1
            Case 4
                RouletteGrph.DrawString("45", Fnt, Brushes.Blue, 0.0F, 0.0F)
                iRouIdx += 1
            Case 5
                RouletteGrph.DrawString("56", Fnt, Brushes.Blue, 0.0F, 0.0F)
                iRouIdx += 1
            Case 6
                RouletteGrph.DrawString("67", Fnt, Brushes.Blue, 0.0F, 0.0F)
                iRouIdx += 1
            Case 7
                RouletteGrph.DrawString("78", Fnt, Brushes.Blue, 0.0F, 0.0F)
                iRouIdx += 1
            Case 8
                RouletteGrph.DrawString("89", Fnt, Brushes.Blue, 0.0F, 0.0F)
                iRouIdx += 1
            Case Else
                RouletteGrph.DrawString("90", Fnt, Brushes.Blue, 0.0F, 0.0F)
                iRouIdx = 0
        End Select

        'RoulettePic描画
        RoulettePic.Image = Canvas

    End Sub
    Private Sub AutoChk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoChk.CheckedChanged

        ' Checking the box mid-spin starts auto-stop at once. Checking it while idle only takes
        ' effect at the next start, in RouletteBtn_Click.
        If AutoChk.Checked Then
            ' ルーレットフラグ [ON]の場合
            If bRouFlg = True Then
                'オートストップタイマー　ON
                Timer2.Enabled = True
                Call Timer2.Start()
            End If
        Else
            'オートストップタイマー　OFF
            Call Timer2.Stop()
            Timer2.Enabled = False
        End If

    End Sub
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        ' RouletteStop stops Timer2 itself, so it fires at most once per spin.
        RouletteStop()

    End Sub
    Private Sub PlaySound()

        ' The player is shared with the looping sound, so stopping it and swapping the stream here
        ' also ends the spin loop.
        Dim snd As IO.Stream = My.Resources.pi()

        'すでに再生されている場合は停止する
        Player.Stop()
        '再生するストリームを指定する
        Player.Stream() = snd
        '非同期再生する
        Player.Play()

    End Sub
    Private Sub PlayLoopSound()
        Dim snd As IO.Stream = My.Resources.pil()

        'ループ再生する
        Player.Stop()
        Player.Stream() = snd
        ' Repeats until Stop is called or PlaySound replaces the stream.
        Player.PlayLooping()
    End Sub

    Private Sub ListBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBtn.Click

        ' The narrow width cuts off the list side of the form, and the full width equals the one
        ' SetLayout sets, which is why bFormSize starts as True.
        If bFormSize = True Then
            'サイズ表示（不要ボタン非表示）
            Me.Width = CInt(APPSIZEX1 * dZoomSize)
            bFormSize = False
            ListBtn.Text = ">"
        Else
            'サイズ表示（全ボタン表示）
            Me.Width = CInt(APPSIZEX2BAR * dZoomSize)
            bFormSize = True
            ListBtn.Text = "<"
        End If

    End Sub
End Class
