' Plots up to ten formulas typed as y=… on a grid running from -10 to 10, and lists each formula
' with stacked fractions beside its color swatch. SetForm builds the layout: a grid image in
' picPlane, a transparent picGraph overlay whose CanvasGraph collects every curve, and
' picFunctionText whose CanvasF holds one legend row per graph. On each start, Main normalizes the
' text and InputControl checks coefficient sizes and the formula shape, reporting through the
' shared Warning flag. GraphLine and Display then draw the legend row. Restore inserts
' multiplication signs, and Calc evaluates the expression as a string at every 0.1 step of x.
' CntGraph selects the pen, the legend row and its 40-pixel offset, so GraphLine must run before
' Main disposes that pen.
Imports System.Drawing.Drawing2D 'スムージングを行うために必要
Imports System.Drawing.Text 'フォントの指定を行って描画を行うために必要
Imports System.Text.RegularExpressions

Public Class Form1
    Friend GraphColor As Color '色を扱う
    ''' <summary>
    ''' Pixels per unit on both axes; over the fixed -10..10 range this gives a 400-pixel plot, or
    ''' 401 counting the closing grid line.
    ''' </summary>
    Dim ScaleWidth As Integer
    ''' <summary>
    ''' Pixel position of x=0 and y=0; both come to 200, so a point (x, y) maps to (OrgX + 20x, OrgY
    ''' - 20y), with y flipped because bitmap rows grow downward.
    ''' </summary>
    Dim OrgX As Integer
    Dim OrgY As Integer
    Dim xMin, xMax, yMin, yMax As Integer
    ''' <summary>
    ''' Graphs drawn since the last SetForm; it indexes the pen and the legend row, and
    ''' btnStart_Click stops at 10.
    ''' </summary>
    Dim CntGraph As Integer
    ''' <summary>
    ''' Pens indexed 1 to 10 by graph number, with slot 0 never filled; each is disposed after its
    ''' curve is drawn, so only SetForm makes them usable again.
    ''' </summary>
    Dim p(10) As Pen
    ''' <summary>
    ''' Set by InputControl on rejection; Main reads and resets it, so it must be False when
    ''' InputControl starts.
    ''' </summary>
    Dim Warning As Boolean = False
    Dim picGraph As New PictureBox
    ''' <summary>
    ''' Accumulates every curve; SetForm replaces it with a blank bitmap to clear the plot.
    ''' </summary>
    Dim CanvasGraph As New Bitmap(200, 200)
    Dim picPlane As New PictureBox
    Dim CanvasF As New Bitmap(200, 200)
    Dim picFunctionText As New PictureBox
    ''' <summary>
    ''' Left, middle and right pieces of a fraction bar, written into the middle display row by
    ''' Display and measured at 11 pixels each by Pitch.
    ''' </summary>
    Const MBar As String = "¢"
    Const LBar As String = "¡"
    Const RBar As String = "£"
    ''' <summary>
    ''' Armed by a ^ keypress so that a later 2 or 3 becomes a superscript.
    ''' </summary>
    Dim IsExp As Boolean
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Left = My.Settings.Left
        Me.Top = My.Settings.Top
        SetForm()
    End Sub

    Private Sub SetForm()

        'グラフの座標平面について
        xMin = -10 'x座標の最小値を定義する
        xMax = 10 'x座標の最大値を定義する
        yMin = -10 'y座標の最小値を定義する
        yMax = 10 'y座標の最大値を定義する
        ScaleWidth = 20 'メモリの間隔を定義する
        ' With xMin = -10 and ScaleWidth = 20 the origin is 200 pixels from the left; OrgY is
        ' likewise yMax 10 times 20 = 200 from the top.
        OrgX = Math.Abs(xMin) * ScaleWidth 'グラフのy軸と本当のx軸と交わる点を定義する
        OrgY = yMax * ScaleWidth 'グラフのx軸と本当のy軸と交わる点を定義する

        '色の指定を行う
        Dim FClrP() As Color = {Color.SeaShell,
                                Color.DeepSkyBlue,
                                Color.YellowGreen,
                                Color.PaleVioletRed,
                                Color.LightGreen,
                                Color.SlateGray,
                                Color.Chocolate,
                                Color.Violet,
                                Color.CornflowerBlue,
                                Color.DarkSeaGreen,
                                Color.SandyBrown}

        'ペンを作成する
        For i As Integer = 1 To 10
            ' Starts at 1 so pen i belongs to graph i; FClrP(0) never becomes a pen.
            p(i) = New Pen(FClrP(i), 2.0F)
        Next i

        '描いたグラフの本数を数える変数を初期化する
        CntGraph = 0

        'フォームの縁に関数表示を行う部分や操作を行うボタンを配置するため、座標を定義する
        Dim Plus As Integer = 20
        ' Top offset shared by the plot and the legend so their rows line up.
        Const GraphTopMargin As Integer = 150

        'Form1のコントロールにpictureBoxを追加する
        Controls.Add(picGraph)
        'Form1のコントロールにpictureBoxを追加する
        Controls.Add(picPlane)
        ' 20 * 20 + 1 = 401 pixels square, the extra pixel keeping the grid line at 400 visible.
        picPlane.Size = New Size(ScaleWidth * (2 * xMax) + 1, ScaleWidth * (2 * yMax) + 1)
        picPlane.Location = New Point(210, GraphTopMargin) 'pictureBoxの位置を指定
        picPlane.BackColor = SystemColors.Window
        ' A transparent PictureBox shows only its parent through it, so parenting picGraph to
        ' picPlane lets the curves sit over the grid image.
        picGraph.Parent = picPlane
        picGraph.Size = New Size(picPlane.Width, picPlane.Height)
        picGraph.Location = New Point(0, 0)
        picGraph.BackColor = Color.Transparent
        '関数部分のコントロール設置
        Controls.Add(picFunctionText)
        ' Same 401-pixel height as the plot; ten legend rows of 40 pixels fill 400 of it.
        picFunctionText.Size = New Size(170, picPlane.Height)
        picFunctionText.Location = New Point(Plus, GraphTopMargin)
        picFunctionText.BackColor = Color.White

        '座標平面生成
        CoordinatePlane()

        'フォーカスをセット
        ActiveControl = txtFunc
        ' Clears the input, the curves and the legend; fresh bitmaps replace the old ones so a
        ' reset starts blank.
        txtFunc.Text = ""
        picGraph.Image = Nothing
        CanvasGraph = New Bitmap(picPlane.Width - 1, picPlane.Height - 1)
        picFunctionText.Image = Nothing
        CanvasF = New Bitmap(picFunctionText.Width, picPlane.Height)
        'フォームサイズを変更
        ClientSize = New Size(picPlane.Location.X + picPlane.Width + Plus,
                              picPlane.Location.Y + picPlane.Height + Plus)
        ' Caps the window at the computed layout size.
        MaximumSize = Size
        'Enterボタンで実行する
        AcceptButton = btnStart
    End Sub

    '主処理部分
    Private Sub Main()
        ' Empty input only returns focus; nothing is counted or drawn.
        If txtFunc.Text = "" Then
            txtFunc.Select()
        Else

            'トリムする
            Dim Fm As String = Trim(txtFunc.Text)
            'マイナスを認識するための全角文字を半角に置き換える
            Fm = Fm.Replace("－", "-")
            'y=+として式を入力された場合の対策部分
            If Fm.Length > 2 AndAlso Fm.Substring(2, 1) = "+" Then
                ' Drops a plus right after y=, e.g. y=+2x becomes y=2x, so the later checks see a
                ' single form.
                Fm = "y=" & Fm.Substring(3)
            End If
            'グラフに使用する関数式の入力を制限する
            InputControl(Fm)
            '入力制御で警告が出た場合は入力をやり直してもらう
            If Warning = True Then
                ' Rejected input is cleared and Warning reset; CntGraph has not been advanced.
                txtFunc.Text = ""
                txtFunc.Select()
                Warning = False
            Else
                'グラフの本数を数える
                CntGraph += 1
                '関数表示部分に線の色見本を描く
                GraphLine(CntGraph)

                ' Arrange and Display receive the formula still holding y= and the superscripts,
                ' since the legend shows it as typed.
                Dim Display_x_Result As String = Fm
                '分数の部分を[]で囲む
                Display_x_Result = Arrange(Display_x_Result)
                '関数式を表示する
                Display(Display_x_Result, 35, 40 * (CntGraph - 1))
                ' Removes y=, which InputControl's shape pattern requires as the first two
                ' characters; Restore then turns e.g. 2x² into 2*x*x for Calc.
                Fm = Fm.Substring(2)
                Fm = Restore(Fm)
                'グラフを描く為のGraphicsオブジェクトを生成する
                Dim Graph As Graphics = Graphics.FromImage(CanvasGraph)
                'グラフの表示をスムーズにする
                Graph.SmoothingMode = SmoothingMode.AntiAlias
                'グラフを生成する
                Dim StepX, FirstX As Decimal
                Dim xDecimal As String
                Dim yDecimal As String
                StepX = 0.1
                FirstX = xMin
' Restart point for the curve when a segment end cannot be evaluated; the loop resumes from the
' updated FirstX.
NextLine:
                For x = FirstX To xMax Step StepX
                    Dim xTargetX1 As Decimal
                    Dim xTargetY1 As Decimal
                    Dim xTargetX2 As Decimal
                    Dim xTargetY2 As Decimal
                    xDecimal = CStr(x)
                    ' Negative values are wrapped so that 2*x becomes 2*(-3), the signed-operand
                    ' form Calc reads, and 3-x becomes 3-(-3), which Calc turns into 3+3.
                    If xDecimal.StartsWith("-") Then
                        Display_x_Result = Fm.Replace("x", "(" & xDecimal & ")")
                    Else
                        Display_x_Result = Fm.Replace("x", xDecimal)
                    End If
                    yDecimal = Calc(Display_x_Result)
                    '結果の調整を行う
                    'Calcの結果において小数点第三位以降の切捨処理を行っておく
                    If yDecimal.Contains(".") Then
                        ' Keeps two decimals without rounding; padding to 10 characters supplies
                        ' them for short results, e.g. 0.5 becomes 0.50000000 and then 0.50, and
                        ' 3.14159 becomes 3.14.
                        yDecimal = yDecimal.PadRight(10, "0")
                        Dim StartDecimal As Integer = yDecimal.IndexOf(".")
                        yDecimal = yDecimal.Substring(0, StartDecimal + 3)
                    End If
                    ' x = 1.5, y = 2 maps to (200 + 30, 200 - 40) = (230, 160).
                    xTargetX1 = OrgX + (CDec(xDecimal) * ScaleWidth)
                    xTargetY1 = OrgY - (CDec(yDecimal) * ScaleWidth)
                    ' The segment's second end is the next step, evaluated the same way.
                    xDecimal = CStr(x + StepX)
                    If xDecimal.StartsWith("-") Then
                        Display_x_Result = Fm.Replace("x", "(" & xDecimal & ")")
                    Else
                        Display_x_Result = Fm.Replace("x", xDecimal)
                    End If
                    yDecimal = Calc(Display_x_Result)
                    '結果の調整を行う
                    'Calcの結果において小数点第三位以降の切捨処理を行っておく
                    If yDecimal.Contains(".") Then
                        yDecimal = yDecimal.PadRight(10, "0")
                        Dim StartDecimal As Integer = yDecimal.IndexOf(".")
                        yDecimal = yDecimal.Substring(0, StartDecimal + 3)
                    End If

                    xTargetX2 = OrgX + (CDec(xDecimal) * ScaleWidth)
                    ' Calc returns an empty string on division by zero, so CDec fails here. The
                    ' loop then restarts one step past that x, leaving a gap: for y=3/x, when x +
                    ' StepX is 0 the curve resumes from 0.1.
                    Try
                        xTargetY2 = OrgY - (CDec(yDecimal) * ScaleWidth)
                    Catch ex As InvalidCastException
                        FirstX = CDec(xDecimal) + StepX
                        GoTo NextLine
                    End Try

                    'グラフに線を描く
                    Graph.DrawLine(p(CntGraph), xTargetX1, xTargetY1, xTargetX2, xTargetY2)
                Next x
                ' The canvas still holds earlier curves, so each graph is drawn on top of the
                ' previous ones.
                picGraph.Image = CanvasGraph
                ' The pen disposed next has already drawn the swatch in GraphLine; only SetForm
                ' creates new pens.
                Graph.Dispose()
                '線のpに対してDisposeを行う
                p(CntGraph).Dispose()
            End If
        End If
    End Sub

    'グラフに使用する関数式の入力を制御する
    Private Sub InputControl(Func As String)
        'xの係数が省略されている場合は1を補う
        Dim ColumnX As String = Func
        ' First pass puts a 1 before every x that starts the text or follows a non-digit, e.g.
        ' y=x+3 becomes y=1x+3 and y=3/x becomes y=3/1x, so every term has a coefficient.
        Dim StartX As Integer = 0
LoopX:
        If ColumnX.IndexOf("x", StartX) = -1 Then GoTo RemoveX
        StartX = ColumnX.IndexOf("x", StartX)
        ' OrElse keeps Substring from reading before index 0 when x comes first.
        If StartX = 0 OrElse Regex.IsMatch(ColumnX.Substring(StartX - 1, 1), "[^0-9]") Then
            ColumnX = ColumnX.Substring(0, StartX) & "1" & ColumnX.Substring(StartX)
            ' Steps past both the inserted 1 and the x.
            StartX = StartX + 2
        Else
            StartX = StartX + 1
        End If
        GoTo LoopX
RemoveX:
        '数字、小数点、分数記号以外をカンマに置き換えて係数だけを取り出す
        Dim TmpRegex = New Regex("[^0-9./]")
        ' Each run of other characters becomes one comma, so y=1/2x+3 yields the list 1/2, 3.
        ColumnX = TmpRegex.Replace(ColumnX, ",")
        While ColumnX.Contains(",,")
            ColumnX = ColumnX.Replace(",,", ",")
        End While
        '冒頭、末尾のカンマを切り捨てる
        If ColumnX.StartsWith(",") Then
            ColumnX = ColumnX.Substring(1)
        End If
        If ColumnX.EndsWith(",") Then
            ColumnX = ColumnX.Substring(0, ColumnX.Length - 1)
        End If
        Dim ST As String() = ColumnX.Split(",")
        '係数の桁数を制限する
        TmpRegex = New Regex("^\d$|^\d\.\d$|^\d\d$|^\d/\d$|^\d/\d\d$|^\d\d/\d$|^\d\d/\d\d$")
        ' Each coefficient must be one or two digits, one digit with one decimal, or a fraction of
        ' one- or two-digit parts: 12 and 1/12 pass, 123 and 1.25 do not.
        For Each S As String In ST
            ' A coefficient with both a point and a slash, such as 1.5/2, is rejected before the
            ' size check.
            If S.Contains(".") And S.Contains("/") Then
                '分数に小数が含まれる入力を制限する
                MsgBox("分数に小数が含まれています。" _
                       & vbCrLf _
                       & S,
                       MsgBoxStyle.Exclamation,
                       "注意！")
                ' Every rejection jumps to the shared exit that sets Warning.
                GoTo Exit_InputControl
            End If
            If TmpRegex.IsMatch(S) = False Then
                '指定した範囲を超える数の入力を制限する
                MsgBox("指定した範囲の数を超えています。" _
                       & vbCrLf _
                       & S,
                       MsgBoxStyle.Exclamation,
                       "注意！")
                GoTo Exit_InputControl
            End If
        Next S
        '式の形を調べるために入力された文字を整理する
        ColumnX = Func
        ' Second pass reduces the formula to a skeleton: powers become repeated x, implicit
        ' coefficients become 1, and signs are unified.
        ColumnX = ColumnX.Replace("x²", "xx")
        ColumnX = ColumnX.Replace("x³", "xxx")
        ColumnX = ColumnX.Replace("=x", "=+1x")
        ColumnX = ColumnX.Replace("+x", "+1x")
        ColumnX = ColumnX.Replace("-x", "-1x")
        ' Minus becomes plus so sign does not affect the shape; y=-2x+1/3 reads y=2x+1/3 once =+
        ' is removed.
        ColumnX = ColumnX.Replace("-", "+")
        ColumnX = Replace(ColumnX, "=+", "=")
        '数字と小数点を0に置き換える
        TmpRegex = New Regex("[\d\.]")
        ' Digits and points become 0, a fraction 0/0 becomes 0, and runs of 0 shrink to one, so
        ' y=2x+1/3 ends as y=0x+0.
        ColumnX = TmpRegex.Replace(ColumnX, "0")
        ColumnX = Replace(ColumnX, "0/0", "0")
        While (ColumnX.Contains("00"))
            ColumnX = ColumnX.Replace("00", "0")
        End While

        ' Accepted shapes are a, ax, a/x, ax+b, b+ax, ax² and ax³; y=2x²+1 reduces to y=0xx+0 and
        ' is rejected.
        TmpRegex = New Regex("^y=0$|^y=0x$|^y=0/x$|^y=0x\+0$|^y=0\+0x$|^y=0xx$|^y=0xxx$")

        '中学校で学ぶ関数の形に当てはまるかを調べる
        If TmpRegex.IsMatch(ColumnX) Then
            ' Valid input returns here, leaving Warning as it was.
            Return

        Else
            MsgBox("中学校で学ぶ関数ではありません。",
                   MsgBoxStyle.Exclamation,
                   "注意！")
            GoTo Exit_InputControl
        End If
Exit_InputControl:
        ' Reached only after a message box has been shown.
        Warning = True
        Exit Sub
    End Sub

    '計算できる形に式を整える
    '掛け算の*を補う
    Private Function Restore(Fm As String) As String
        '計算しやすい形に調整する
        Fm = Replace(Fm, "x²", "xx")
        Fm = Replace(Fm, "x³", "xxx")
        ' A leading -x becomes -1x so the step below yields -1*x, giving the multiplication a left
        ' operand.
        If Fm.StartsWith("-x") Then Fm = "-1" & Fm.Substring(1)
        Dim iPs As Integer = 0 '初期値を0にする
LoopX:
        If Fm.IndexOf("x", iPs) = -1 Then Return Fm
        iPs = Fm.IndexOf("x", iPs)
        'iPsが０の場合の条件を指定する
        If iPs <> 0 AndAlso Regex.IsMatch(Fm.Substring(iPs - 1, 1), "[^-+/(]") Then

            ' A * goes before x unless x starts the text or follows a sign, slash or opening
            ' parenthesis: 2xx becomes 2*x*x, and 3/x stays 3/x.
            Fm = Fm.Substring(0, iPs) & "*" & Fm.Substring(iPs)
            iPs = iPs + 2
        Else
            iPs = iPs + 1
        End If
        GoTo LoopX
    End Function

    '関数式を対象とした計算を行う。
    Private Function Calc(NFm As String) As String
        '掛け算・割り算を先に計算する
        While NFm.IndexOfAny("*/".ToCharArray) <> -1
            ' Each pass takes the leftmost * or /, applies it to its two neighbouring operands and
            ' splices the result back as a parenthesized signed number, so operators run left to
            ' right.
            Dim Ptr1 As Integer = NFm.IndexOfAny("*/".ToCharArray)
            Dim Opr, FVal, SVal, LStr, RStr, Ans As String
            Dim Ptr2, Ptr3 As Integer
            Opr = NFm.Substring(Ptr1, 1) '演算子
            '演算子の左側の値を取り出す
            If NFm.Substring(Ptr1 - 1, 1) = ")" Then
                ' A parenthesized left operand runs back to the nearest (; its content, sign
                ' included, is the value, and the ( is left out of LStr.
                Ptr2 = NFm.LastIndexOf("(", Ptr1 - 1)
                LStr = NFm.Substring(0, Ptr2)
                FVal = NFm.Substring(Ptr2 + 1, Ptr1 - Ptr2 - 2)
            Else
                ' Otherwise the operand runs back to the previous operator, which stays in LStr:
                ' in -1*(-2), LStr is - and FVal is 1.
                Ptr2 = NFm.LastIndexOfAny("-+*/".ToCharArray, Ptr1 - 1)
                If Ptr2 = -1 Then
                    LStr = ""
                    FVal = NFm.Substring(0, Ptr1)
                Else
                    LStr = NFm.Substring(0, Ptr2 + 1)
                    FVal = NFm.Substring(Ptr2 + 1, Ptr1 - Ptr2 - 1)
                End If
            End If
            '演算子の右側の値を取り出す
            If NFm.Substring(Ptr1 + 1, 1) = "(" Then
                ' A parenthesized right operand ends at the first ) after the operator.
                Ptr3 = NFm.IndexOf(")", Ptr1 + 1)
                RStr = NFm.Substring(Ptr3 + 1)
                SVal = NFm.Substring(Ptr1 + 2, Ptr3 - Ptr1 - 2)
            Else
                ' Otherwise the value runs up to the next operator, which starts RStr.
                Ptr3 = NFm.IndexOfAny("-+*/".ToCharArray, Ptr1 + 1)
                If Ptr3 = -1 Then
                    RStr = ""
                    SVal = NFm.Substring(Ptr1 + 1)
                Else
                    RStr = NFm.Substring(Ptr3)
                    SVal = NFm.Substring(Ptr1 + 1, Ptr3 - Ptr1 - 1)
                End If
            End If
            If Opr = "*" Then
                Ans = CStr(CDec(FVal) * CDec(SVal))
            Else
                Try
                    Ans = CStr(CDec(FVal) / CDec(SVal))
                Catch ex As DivideByZeroException
                    ' The empty string becomes a gap in the curve in Main.
                    Return ""
                End Try
            End If
            ' Positive results get an explicit + so every spliced value reads (+n) or (-n), the
            ' forms the sign rules below rewrite.
            If Ans.StartsWith("-") = False Then
                Ans = "(+" & Ans & ")"
            Else
                Ans = "(" & Ans & ")"
            End If
            NFm = LStr & Ans & RStr
        End While

        ' A result at the very start, such as (-6) from 2*(-3), has no sign before it, so only its
        ' ( is dropped; its ) goes below.
        If NFm.StartsWith("(") Then '括弧が先頭にある場合、括弧をとりのぞく
            NFm = NFm.Substring(1) '冒頭にある(を取り除く
        End If

        '以下では計算できる表現に変えるため
        NFm = NFm.Replace("+(+", "+") '"＋(＋)"を"＋"に置き換える
        NFm = NFm.Replace("+(-", "-") '"＋(－)"を"-"に置き換える
        NFm = NFm.Replace("-(+", "-") '"－(＋)"を"-"に置き換える
        NFm = NFm.Replace("-(-", "+") '"ー(-)"を"＋"に置き換える
        NFm = NFm.Replace(")", "") '")"を全て取り除く
        ' Commas before every sign split the text into signed terms, 3+3-1 into 3, +3, -1; a
        ' leading sign leaves an empty first piece that the sum skips.
        NFm = NFm.Replace("+", ",+") '"+"を",+"に置き換える
        NFm = NFm.Replace("-", ",-") '"-"を",-"に置き換える

        Dim ST() As String = NFm.Split(",") '","でSplitした内容を配列にいれる
        Dim Result As Decimal
        For Each S As String In ST
            If S <> "" Then Result += CDec(S) '各項を足し合わせる
        Next S
        NFm = CStr(Result)
        Return NFm
    End Function


    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        ' Ten is the number of pens and legend rows; only SetForm resets the count.
        If CntGraph < 10 Then Main()
    End Sub

    '座標平面を生成する
    Private Sub CoordinatePlane()
        'Bitmap型のCanvasオブジェクトを生成する
        Dim Canvas As New Bitmap(601, 601)
        'Graphicsオブジェクトを生成する
        Dim g As Graphics = Graphics.FromImage(Canvas)
        'フォントコレクションを生成する
        Dim pfc As New PrivateFontCollection
        'フォントコレクションにフォントを追加する
        pfc.AddFontFile(Application.StartupPath & "\Parts\fGraph.ttf")
        ' The axis letters and origin use the first family from the font file in the Parts folder
        ' under the startup path; tick numbers use a system font.
        Dim fnt_A As New Font(pfc.Families(0), 13) 'pfc.Families(0)から選びFontの大きさを13として設定する
        Dim fnt_B As New Font("MS Gothic", 9)
        Dim v1 As Integer = 6 'x軸の正の数の数値を右にずらす幅、y軸の負の数の数値を下にずらす幅
        Dim v2 As Integer = 6 'x軸の数値を下にずらす幅
        Dim v3 As Integer = 4 'y軸の正の数の数値を下にずらす幅
        Dim v4 As Integer = 12 'y軸の数値を左にずらす幅

        g.DrawLine(Pens.AliceBlue, 0, 0, 100, 100)
        Dim lng As Integer
        'x軸のグリッドを描画する
        For lng = 0 To Canvas.Width Step ScaleWidth
            ' Grid lines fall every 20 pixels across the 601-pixel canvas and stop at the plot
            ' edge; the box shows only the top-left 401 pixels of the canvas.
            g.DrawLine(Pens.LightBlue, lng, 0, lng, picPlane.Height - 1)
        Next
        'y軸のグリッドを描画する
        For lng = 0 To Canvas.Width Step ScaleWidth
            g.DrawLine(Pens.LightBlue, 0, lng, picPlane.Width - 1, lng)
        Next

        'グラフの座標軸となるy軸を描画する
        g.DrawLine(Pens.DarkSlateGray, Math.Abs(xMin) * ScaleWidth, 0, Math.Abs(xMin) * ScaleWidth, picPlane.Height - 1)
        'グラフの座標軸となるx軸を描画する
        g.DrawLine(Pens.DarkSlateGray, 0, Math.Abs(yMax) * ScaleWidth, picPlane.Width, Math.Abs(yMax) * ScaleWidth)

        '座標軸の数値を描画する
        'x軸の負の数の数値を書く。
        For lng = xMin + 1 To -1
            ' Negative x labels sit left of their line, six pixels below the axis: lng = -5 gives
            ' 19 * 5 - 5 = 90, beside the line at 100.
            g.DrawString(CStr(lng), fnt_B, Brushes.DarkSlateGray,
                      (ScaleWidth - 1) * (Math.Abs(xMin) + lng) - Math.Abs(lng), ScaleWidth * yMax + v2)
        Next
        'x軸の正の数の数値を描画する
        For lng = 1 To xMax - 1
            ' lng = 5 gives 19 * 15 + 5 + 6 = 296, beside the line at 300.
            g.DrawString(CStr(lng), fnt_B, Brushes.DarkSlateGray,
                      (ScaleWidth - 1) * (Math.Abs(xMin) + lng) + Math.Abs(lng) + v1, ScaleWidth * yMax + v2)
        Next
        'y軸の正の数の数値を描画する
        For lng = yMax - 1 To 1 Step -1
            ' Positive y labels sit at 188, left of the axis; lng = 5 gives 19 * 5 - 5 + 4 = 94,
            ' beside the line at 100.
            g.DrawString(CStr(lng), fnt_B, Brushes.DarkSlateGray,
                      ScaleWidth * Math.Abs(xMin) - v4, (ScaleWidth - 1) * (Math.Abs(yMax) - lng) - Math.Abs(lng) + v3)
        Next
        'y軸の負の数の数値を描画する
        For lng = -1 To yMin + 1 Step -1
            ' Negative y labels move 18 pixels left to fit the minus sign; lng = -5 gives 19 * 15
            ' + 5 + 6 = 296.
            g.DrawString(CStr(lng), fnt_B, Brushes.DarkSlateGray,
                      ScaleWidth * Math.Abs(xMin) - 1.5 * v4, (ScaleWidth - 1) * (Math.Abs(yMin) - lng) + Math.Abs(lng) + v1)
        Next

        '座標記号を描く
        'テキスト描画にアンチエイリアスを設定する
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.AntiAlias


        'x軸のアルファベット表記を描画する
        g.DrawString("x", fnt_A, Brushes.Black, ScaleWidth * 20 - 15, OrgY)
        'y軸のアルファベット表記を描画する
        g.DrawString("y", fnt_A, Brushes.Black, OrgX - 15, -5)
        '座標原点を描画する
        g.DrawString("O", fnt_A, Brushes.Black, ScaleWidth * 9.5 - 5, OrgY - 1)
        pfc.Dispose()

        ' The grid stays on picPlane while curves go on the picGraph overlay, so plotting never
        ' redraws the grid.
        picPlane.Image = Canvas
        'Graphicsオブジェクトを廃棄する
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Rebuilds the layout, empties both canvases and restarts numbering at graph 1.
    ''' </summary>
    Private Sub againAToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles againAToolStripMenuItem.Click
        Call SetForm()
    End Sub

    Private Sub closeCToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles closeCToolStripMenuItem.Click
        Me.Close()
    End Sub

    '関数表示部分にグラフの線の色見本を描く
    Private Sub GraphLine(lineNo As Integer)
        '色見本を描く位置を求める
        Dim yPoint As Integer = 40 * (lineNo - 1)
        ' The swatch runs from x = 5 to 30, 20 pixels into the graph's 40-pixel row; Display
        ' starts the formula at x = 35 beside it.
        Dim leftMargin As Integer = 5 'pictureBoxの外側から線を描く場所までのマージン
        Dim x2Margin As Integer = 20 '上端から線までのマージン
        Dim lineWidth As Integer = 25 '色見本の線の長さ

        Dim gf As Graphics = Graphics.FromImage(CanvasF)
        'テキスト描画にアンチエイリアスを設定する
        gf.TextRenderingHint = TextRenderingHint.AntiAlias

        ' Uses the graph's pen before Main disposes it.
        gf.DrawLine(p(lineNo), leftMargin, yPoint + x2Margin, leftMargin + lineWidth, yPoint + x2Margin) '色見本の線を描く

        'dispose
        gf.Dispose()
    End Sub

    '式の中の分数の部分を[]で囲む
    Private Function Arrange(Fm As String) As String
        Dim GMBak As String = Fm
        ' For a/x, removing signs, = and y leaves the fraction itself: y=-3/x gives 3/x and then
        ' y=-[3/x].
        If Fm.Contains("/x") Then
            '"y=a/x"の場合は"a/x"の部分を[]で囲む
            Dim RestReg As New Regex("[-+=y]")
            Dim RstString As String = RestReg.Replace(Fm, "")
            Fm = Fm.Replace(RstString, "[" & RstString & "]")
            Return Fm
        End If
        '"-+=xy"をカンマに置き換えて係数だけを取り出す
        Dim TmpReg As New Regex("[-+=xy]")
        ' Otherwise coefficients are isolated as in InputControl, so y=1/2x+3 gives 1/2 and 3.
        Fm = TmpReg.Replace(Fm, ",")

        While Fm.Contains(",,")
            Fm = Fm.Replace(",,", ",")
        End While

        '冒頭、末尾のカンマを切り捨てる
        If Fm.StartsWith(",") Then
            Fm = Fm.Substring(1)
        End If

        If Fm.EndsWith(",") Then
            Fm = Fm.Substring(0, Fm.Length - 1)
        End If


        Dim ST() As String = Fm.Split(",")
        ' Brackets each fractional coefficient in the full formula, e.g. y=1/2x+3 becomes
        ' y=[1/2]x+3.
        Fm = GMBak
        '分数の係数を[]で囲む
        For Each S As String In ST
            If S.Contains("/") Then
                ' Only a whole fraction not yet bracketed, so "1/2" in "11/2" or "[1/2]" stays.
                Fm = Regex.Replace(Fm, "(?<![\d/\[])" & S & "(?![\d/])", "[" & S & "]")
            End If
        Next
        Return Fm
    End Function

    'Display関数は分数を分子・分母の2段に分けた表示を行う
    Private Sub Display(Fm As String, PX As Single, PY As Single)
        '[]の中の分子と分母の桁をそろえる
        Dim i As Integer = 0
' First pass pads each bracketed fraction so that the numerator and denominator draw at equal
' width; # is an 11-pixel blank and $ a 5.5-pixel one.
DisplayLoop:
        If Fm.IndexOf("[", i) = -1 Then GoTo EndDisplayLoop
        i = Fm.IndexOf("[", i)
        Dim R1 As Integer = Fm.IndexOf("]", i + 1)
        Dim S1 As String = Fm.Substring(i + 1, R1 - i - 1)
        R1 = S1.IndexOf("/")
        Dim L As String = S1.Substring(0, R1)
        Dim R As String = S1.Substring(R1 + 1)
        ' Parts of equal length get one # on each side; a one-digit part against a two-digit part
        ' also gets two $. For example, 1/12 becomes #$1$#/#12#, where 11+5.5+11+5.5+11 = 44
        ' pixels matches 4 * 11 = 44.
        If L.Length = 1 And R.Length = 1 Or L.Length = 2 And R.Length = 2 Then
            '分子と分母の桁が同じとき
            L = "#" & L & "#"
            R = "#" & R & "#"
        ElseIf L.Length = 1 And R.Length = 2 Then
            '分子が1桁、分母が2桁のとき
            L = "#$" & L & "$#"
            R = "#" & R & "#"
        ElseIf L.Length = 2 And R.Length = 1 Then
            '分子が2桁、分母が1桁のとき
            L = "#" & L & "#"
            R = "#$" & R & "$#"

        End If
        ' Replace changes every identical bracket at once; a later copy already holds # marks,
        ' fits none of the length cases and stays as it is.
        Fm = Fm.Replace("[" & S1 & "]", "[" & L & "/" & R & "]")
        ' Moves past this [ so the next search finds the following fraction.
        i += 1
        GoTo DisplayLoop

EndDisplayLoop: '表示用の3行（分子・中央・分母）


        ' Row 0 holds numerators, row 1 the main line with fraction bars, and row 2 denominators.
        Dim St(2) As String


        Dim InNumerator As Boolean = False
        Dim InDenominator As Boolean = False

        i = -1
        For Each T As String In Fm
            i += 1
            '分子・分母・それ以外の切り替え
            If T = "[" Then
                InNumerator = True
                InDenominator = False
            ElseIf T = "/" Then
                InNumerator = False
                InDenominator = True
            ElseIf T = "]" Then
                InNumerator = False
                InDenominator = False
            End If

            ' At each [ row 1 gets a bar sized to the padded width: three pieces (33 pixels) for
            ' length 3, four (44 pixels) for length 4 or 5.
            If T = "[" Then
                '分子と分母の長いほうに合わせて分数の横線を作る
                Dim CR As Integer = Fm.IndexOf("]", i)
                Dim Frac As String = Fm.Substring(i + 1, CR - i - 1)
                CR = Frac.IndexOf("/")
                Dim Ls As String = Frac.Substring(0, CR)
                Dim Rs As String = Frac.Substring(CR + 1)
                Dim CntmX As Integer = Math.Max(Ls.Length, Rs.Length)
                Select Case CntmX
                    Case 3
                        St(1) &= LBar & MBar & RBar
                    Case 4, 5
                        St(1) &= LBar & MBar & MBar & RBar

                End Select
            End If

            If InNumerator And InDenominator = False Then
                If T <> "[" Then St(0) &= T ' 分子区分
            End If

            If InDenominator And InNumerator = False Then
                If T <> "/" Then St(2) &= T ' 分母区分
            End If
            ' Outside a fraction each character goes to the middle row, with a # blank above and
            ' below, keeping the three rows aligned.
            If InNumerator = False And InDenominator = False Then
                If T <> "]" Then
                    St(0) &= "#" ' 分子区分
                    St(1) &= T ' 中央
                    St(2) &= "#" ' 分母区分
                End If
            End If

        Next

        Dim pfc As New PrivateFontCollection
        ' The font file is loaded on every call and released at the end.
        pfc.AddFontFile(Application.StartupPath & "\Parts\fGraph.ttf")
        Dim Fnt As New Font(pfc.Families(0), 12)

        '関数式を表示する為のGraphicsオブジェクトを生成する
        Dim G As Graphics = Graphics.FromImage(CanvasF)
        'テキスト描画にアンチエイリアスを設定する
        G.TextRenderingHint = TextRenderingHint.AntiAlias

        ' Rows are 8 pixels apart, starting at the caller's PY, which advances 40 pixels per
        ' graph.
        Dim YP As Single = 8
        Dim XP As Single = PX
        For Each S As String In St
            '1文字ずつ間隔をとって描く
            For Each ch As String In S
                Dim W As Single = Pitch(ch)

                ' Padding markers are drawn as blanks but still advance by their Pitch width.
                If ch = "#" OrElse ch = "$" Then
                    ch = " " '空白にする
                End If
                G.DrawString(ch, Fnt, Brushes.Black, XP, PY)
                XP += W
            Next
            XP = PX
            PY += YP '次の行へ
        Next

        picFunctionText.Image = CanvasF

        G.Dispose()
        Fnt.Dispose()
        pfc.Dispose()

    End Sub

    '文字ごとの表示間隔を返す
    Private Function Pitch(ByRef S As String) As Single
        ' Every character advances 11 pixels except $ and ., which take 5.5.
        Select Case S
            Case "0" To "9", MBar, LBar, RBar, "x", "y", "=", "²", "³" '半角英数字の間隔と全角LBar～RBarの間隔
                Return 11
            Case "$", "." '半分の間隔
                Return 5.5
            Case Else
                Return 11
        End Select
    End Function

    'txtFuncに入力できる文字を制限する
    Private Sub txtFunc_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFunc.KeyPress
        ' Enter is kept out of the text.
        If e.KeyChar = Chr(13) Then e.Handled = True 'Enterキーの入力を無視する
        '"-"は全角に置き換える
        If e.KeyChar = "-" Then e.KeyChar = "－"
        '許可した文字とバックスペース以外は入力させない
        If e.KeyChar Like "[!－+=0-9./^xy]" And Not e.KeyChar = Chr(8) Then
            e.Handled = True
        End If

        ' ^ itself is never inserted; it arms IsExp, which stays set until a 2 or 3 arrives and is
        ' replaced by ² or ³.
        If e.KeyChar = "^" Then '累乗の入力を開始する
            e.Handled = True
            IsExp = True
        End If

        If IsExp And e.KeyChar = "2" Then
            e.KeyChar = "²"
            IsExp = False
        End If

        If IsExp And e.KeyChar = "3" Then
            e.KeyChar = "³"
            IsExp = False
        End If
    End Sub

    ''' <summary>
    ''' Clears only the input; drawn graphs and the count remain.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        txtFunc.Text = vbNullString
        txtFunc.Focus()
    End Sub

    Private Sub 操作説明MToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 操作説明MToolStripMenuItem.Click
        ' Shows the PDF manual from the Parts folder in the Browser form's WebBrowser1 as a modal
        ' dialog, then disposes the form.
        Dim br = Browser
        'WebBrowser1コントロールのURLに説明書を指定する
        br.WebBrowser1.Url = New Uri(Application.StartupPath & "\Parts\関数のグラフ操作説明書.pdf")
        br.ShowDialog()
        br.Dispose()
    End Sub

    Private Sub バージョン情報hToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles バージョン情報hToolStripMenuItem.Click
        Dim ab = AboutBox1
        ab.ShowDialog(Me)
        ab.Dispose()
    End Sub

    '終了時のフォームの位置を保存する処理
    Private Sub Form1_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Saved here and read back in Form1_Load.
        My.Settings.Left = Me.Left
        My.Settings.Top = Me.Top
    End Sub
End Class
