' Runs as a helper started with a mode argument: it reads the drawing handoff file jwc_temp.txt,
' lets the user choose ladder width, line colour and angle, and writes generated line and arc
' commands back under the same file name. Form1_Load loads the file, checks the layer group scale,
' reads the dimension and colour settings, restores the last choices from trap.dat and picks Fuse
' or Section mode from the command line. In Section mode, Nagasa, DummyCalc and Calc work out the
' run length, rung count and end gaps, and the change handlers rerun Calc as the user edits.
' Button1_Click validates the input and has Make_Fuse or Make_Section fill strWriteBuff through
' Element_Data_Set. Write_tenp then writes the buffer out and the form closes.
Imports System.IO

Public Class Form1

    ''' <summary>
    ''' Holds the parsed jwc_temp.txt; its header supplies the scale table, the default layer group
    ''' and the two picked points (strHp) read by Nagasa, Make_Fuse and Make_Section.
    ''' </summary>
    Dim CL As New jwc_tenp_read '現在の書きかけデータ
    Dim JwwColor As New GetJwwRegistColor
    Dim JwwSunpo As New GetJwwRegistSunpo

    ''' <summary>
    ''' Filled at indexes 1 to 9 from the registry colours, so a pen number can index it directly;
    ''' ComboBox6 index k is painted with ColorType(k + 1).
    ''' </summary>
    Dim ColorType(10) As System.Drawing.Color
    Dim BackColorType As System.Drawing.Color
    ''' <summary>
    ''' True only when the registry colours were read; otherwise ComboBox6_SelectedIndexChanged_1
    ''' paints nothing.
    ''' </summary>
    Dim blnColorCahngeMode As Boolean

    ''' <summary>
    ''' The name is used both for reading at load and for writing at the end, so with empty folder
    ''' names the output replaces the file that was read, in the current directory.
    ''' </summary>
    Dim strFileName As String = "jwc_temp.txt"      '書き込むファイル名
    Dim strFoldName As String     '書き込みファイル用フォルダ名
    Dim strProFoldName As String     '書き込みファイル用フォルダ名
    Dim strOutPutFoldName As String     '出力するフォルダ名

    Dim blnCheckState As Boolean    'デバッグ用スイッチ

    ''' <summary>
    ''' Collects every command row built by Element_Data_Set; Write_tenp writes it in one go, so
    ''' nothing reaches disk until Button1 succeeds.
    ''' </summary>
    Dim strWriteBuff As New System.Text.StringBuilder    '書き込みデータ用バッファ
    Dim strDataFileName As String

    Dim intSunpoColorNo As Integer      '寸法色
    Dim intSunpoLineNo As Integer      '寸法線色
    Dim intSunpoColorHikidashiNo As Integer '寸法色(引出線)
    Dim intSunpoCnName As Integer       '寸法文字色
    Dim intDotColor As Integer      '点の色
    Dim intLineColor As Integer   '線色
    Dim intLineType As Integer    '線種
    ''' <summary>
    ''' In Section mode this is the direction from the first picked point to the second, set by
    ''' Nagasa; in Fuse mode Button1_Click overwrites it with the ComboBox11 angle.
    ''' </summary>
    Dim dblKakudo As Double      '角度
    ''' <summary>
    ''' Distance between the two picked points, set by Nagasa and read by DummyCalc and Calc.
    ''' </summary>
    Dim dblNagasa As Double

    Dim cmds() As String      ' 1:呼び出し位置

    Dim strWorkMode As String '作図モード

    Dim dblKitenX As Double     '基点1(X)
    Dim dblKitenY As Double     '基点1(Y)
    Dim dblTargetX As Double    '基点2(X)
    Dim dblTargetY As Double    '基点2(Y)
    Dim Zero As Double = 0.00001
    Dim strErr_mes(20) As String
    Dim bytErr_no As Byte
    Dim dblHosei As Double
    ''' <summary>
    ''' Last layer written by WriteLay; because it starts at 0, a first request for layer 0 writes
    ''' no ly row.
    ''' </summary>
    Dim udtLayNo As Integer
    Dim udtColorNo, udtLineNo, udtDotColorNo, udtCnName, udtCc As Integer

    '------------------------------------------------------------
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'プログラムの終了
        Application.Exit()
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-----	システムイニシャル	-----
        blnCheckState = True        '処理モード
        ' The second assignment overrides the first, so the folder names below come out empty and
        ' every file is opened relative to the current directory.
        blnCheckState = False
        '-----	書き込みフォルダー	-----
        If blnCheckState = True Then
            '-----	デバッグモード	-----
            strFoldName = "d:\jww\test\trap\"          'デバッグ用フォルダ
            strProFoldName = "C:\Documents and Settings\user01\デスクトップ\"          'デバッグ用フォルダ
            strOutPutFoldName = "C:\Documents and Settings\user01\デスクトップ\"          'デバッグ用フォルダ
            '-----	デバッグモード	-----
        Else
            '-----	実行モード		-----
            strFoldName = ""    'システムフォルダ（ｶﾚﾝﾄﾃﾞｲﾚｸﾄﾘー）
            strOutPutFoldName = ""          'デバッグ用フォルダ
            '-----	実行モード		-----
        End If
        ' Runs before the mode setup so that the labels cleared or filled below are already
        ' children of the picture.
        LabelTrabsfor()     '図面上にラベルを張り付ける
        '-----	jwc_temp.txtの読込	-----
        If CL.Jwc_Temp_Get(strFoldName & strFileName) = False Then
            MsgBox("正常に【 " & "jwc_temp.txt" & " 】が読込出来ません。" & vbCrLf & vbCrLf & _
               "このまま続けることができません。", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, Me.Text)
            Application.Exit()  'アプリケーションの終了
            Exit Sub
        End If
        '-----	縮尺のチェック	-----
        Dim lng縮尺 As Integer = CL.JwcTempData.SudtHeader.strHs(CDbl("&H" & CL.JwcTempData.SudtHeader.strDefGlay) + 1)
        ' A value of 20 or less means a scale of 1/20 or larger; the user must confirm it, with No
        ' as the default button, or the program exits.
        If lng縮尺 <= 20 Then
            If MessageBox.Show("書き込むレイヤグループの縮尺が　" & _
                               "【 1/" & lng縮尺 & " 】　ですが続けますか？。", _
                               Me.Text, _
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                               MessageBoxDefaultButton.Button2, _
                               MessageBoxOptions.DefaultDesktopOnly) = Windows.Forms.DialogResult.No Then
                Application.Exit()

                Exit Sub
            End If
        End If
        Call JwwSunpo.GetSunpo()
        ' 現在の寸法色状態
        Call GetSunpoState()
        '-----	Jwwのレジストリーから色情報を取得	-----
        Dim strJwwColor_Data() As String
        If JwwColor.GetColor = True Then
            blnColorCahngeMode = True
            ' ColorName returns the three channels as "&H" strings, which FromArgb receives
            ' through implicit conversion; pens 1 to 9 fill ColorType and pen 0 becomes
            ' BackColorType.
            strJwwColor_Data = ColorName(JwwColor.JwwColorType.strColor01)   '作業
            ColorType(1) = System.Drawing.Color.FromArgb(strJwwColor_Data(0), strJwwColor_Data(1), strJwwColor_Data(2))
            strJwwColor_Data = ColorName(JwwColor.JwwColorType.strColor02)   '作業
            ColorType(2) = System.Drawing.Color.FromArgb(strJwwColor_Data(0), strJwwColor_Data(1), strJwwColor_Data(2))
            strJwwColor_Data = ColorName(JwwColor.JwwColorType.strColor03)   '作業
            ColorType(3) = System.Drawing.Color.FromArgb(strJwwColor_Data(0), strJwwColor_Data(1), strJwwColor_Data(2))
            strJwwColor_Data = ColorName(JwwColor.JwwColorType.strColor04)   '作業
            ColorType(4) = System.Drawing.Color.FromArgb(strJwwColor_Data(0), strJwwColor_Data(1), strJwwColor_Data(2))
            strJwwColor_Data = ColorName(JwwColor.JwwColorType.strColor05)   '作業
            ColorType(5) = System.Drawing.Color.FromArgb(strJwwColor_Data(0), strJwwColor_Data(1), strJwwColor_Data(2))
            strJwwColor_Data = ColorName(JwwColor.JwwColorType.strColor06)   '作業
            ColorType(6) = System.Drawing.Color.FromArgb(strJwwColor_Data(0), strJwwColor_Data(1), strJwwColor_Data(2))
            strJwwColor_Data = ColorName(JwwColor.JwwColorType.strColor07)   '作業
            ColorType(7) = System.Drawing.Color.FromArgb(strJwwColor_Data(0), strJwwColor_Data(1), strJwwColor_Data(2))
            strJwwColor_Data = ColorName(JwwColor.JwwColorType.strColor08)   '作業
            ColorType(8) = System.Drawing.Color.FromArgb(strJwwColor_Data(0), strJwwColor_Data(1), strJwwColor_Data(2))
            strJwwColor_Data = ColorName(JwwColor.JwwColorType.strColor09)   '作業
            ColorType(9) = System.Drawing.Color.FromArgb(strJwwColor_Data(0), strJwwColor_Data(1), strJwwColor_Data(2))
            strJwwColor_Data = ColorName(JwwColor.JwwColorType.strColor00)   '背景色
            BackColorType = System.Drawing.Color.FromArgb(strJwwColor_Data(0), strJwwColor_Data(1), strJwwColor_Data(2))
        Else
            blnColorCahngeMode = False
        End If
        '----- 設定ファイルの読込 -----
        Call Load_Setting()
        cmds = System.Environment.GetCommandLineArgs()      ' コマンドラインで指定された値を受け取る

        ' Element 0 is the program path, so the mode is the first argument. No argument, or any value
        ' other than "1" or "2", leaves strWorkMode empty.
        Select Case If(UBound(cmds) >= 1, cmds(1), "")
            ' Fuse mode chooses only width and angle, so the length and count controls are
            ' disabled, and Calc blanks the gap labels because RadioButton1 is checked.
            Case "1"            'メインメニューからの呼び出し
                RadioButton1.Checked = True
                RadioButton2.Enabled = False
                RadioButton3.Enabled = False
                Label1.Text = ""
                Label2.Text = ""
                Label4.Text = ""
                TextBox1.Text = ""
                TextBox1.Enabled = False
                NumericUpDown1.Enabled = False
                NumericUpDown2.Enabled = False
                '-----	作業モードの設定	-----
                strWorkMode = "Fuse"        'ヒューム管モード
                Call Calc()
            ' Nagasa must run first, because DummyCalc and Calc both read dblNagasa and DummyCalc
            ' seeds the count and lower end that Calc uses.
            Case "2"            '手動での呼び出し
                RadioButton1.Enabled = False
                Label2.Text = ""
                Label4.Text = ""
                '-----	作業モードの設定	-----
                strWorkMode = "Section"     'セクションモード
                Call Nagasa()
                Call DummyCalc()
                Call Calc()
        End Select
    End Sub
    '------------------------------------------------------------

    Private Sub DummyCalc()
        ' Splits the run length into a rung count and a lower end length, starting from a 300
        ' spacing, a 300 lower end and a 100 upper gap. The lower end comes out from 300 up to
        ' under 600 and is then capped at 400, with the excess moved to the upper gap. For 2000:
        ' count = Int(1600 / 300) = 5 and lower end = 2000 - 100 - 1500 = 400. For 2150: the count
        ' is 5 and the lower end 550, so the upper gap becomes 250 and the lower end 400.
        Dim Hosei_Length, TargetLength, TekiyoLength As Double
        'メモリ数量と適用長をチェック
        TargetLength = 300      '目標メモリ巾
        TekiyoLength = 300      '適用
        Hosei_Length = 100      '修正メモリ巾
        '----- メモリ数nの計算式 -----
        Dim MemoriSuu As Integer = Int((dblNagasa - Hosei_Length - TekiyoLength) / TargetLength)
        TekiyoLength = dblNagasa - Hosei_Length - (TargetLength * MemoriSuu)
        If TekiyoLength > 400 Then
            '----- 上階側の段の調整 -----
            Hosei_Length = Hosei_Length + TekiyoLength - 400
            TekiyoLength = 400
        End If

        ' Setting TextBox1 and NumericUpDown1 below fires Calc, which recomputes Label2 from
        ' NumericUpDown2's spacing, so this value survives only when that spacing is 300.
        Label2.Text = Hosei_Length
        ' NumericUpDown1 only takes 1 to 30, so a count outside that, from a picked length under 700
        ' or from 9700 up, is brought to the nearest end and Calc shows the top gap it leaves.
        NumericUpDown1.Value = Math.Min(Math.Max(MemoriSuu, NumericUpDown1.Minimum), NumericUpDown1.Maximum)
        TextBox1.Text = TekiyoLength
    End Sub
    ''' <summary>
    ''' Checks in a fixed order (line colour, angle, then the mode rules) and stops at the first
    ''' failure, leaving its message index in bytErr_no and focus on the control to fix.
    ''' </summary>
    Private Function InputCheck() As Boolean
        strErr_mes(0) = "タラップ巾を選択してください。"
        strErr_mes(1) = "角度の指定がありません。"
        strErr_mes(2) = "上階側端部の打込み離れ寸法が100以下です。"
        strErr_mes(3) = "線色の指定が不正です。"
        strErr_mes(4) = "線種の指定が不正です。"
        strErr_mes(5) = "レイヤの指定が不正です。"
        If ComboBox6.SelectedIndex = -1 Then
            bytErr_no = 3
            ComboBox6.Focus()
            Return False
        End If
        '-----	角度のチェック	-----
        If ComboBox11.SelectedIndex = -1 Then
            '角度の指定なし
            bytErr_no = 1
            ComboBox11.Focus()
            Return False
        End If
        If strWorkMode = "Fuse" Then
            If ComboBox1.SelectedIndex = -1 Then
                bytErr_no = 0
                ComboBox1.Focus()
                Return False
            End If
        ElseIf strWorkMode = "Section" Then
            ' Uses the same limit at which Calc turns Label2 red, so a red gap always blocks the
            ' click.
            If Val(Label2.Text) < 100 Then
                bytErr_no = 2
                TextBox1.Focus()
                Return False
            End If

            ' The Y files chosen through RadioButton3 do not depend on width, so only the other
            ' options require a width selection.
            If RadioButton3.Checked = False Then
                If ComboBox1.SelectedIndex = -1 Then
                    bytErr_no = 0
                    ComboBox1.Focus()
                    Return False
                End If
            End If

        End If
        Return True
    End Function

    ''' <summary>
    ''' Upper gap = length - lower end - spacing * count; for example 2000 - 400 - 300 * 5 = 100,
    ''' which passes, while 99 or less turns Label2 red. Label14 shows the total spacing span, here
    ''' 1,500. With RadioButton1 checked (Fuse mode) the labels are blanked because no length
    ''' applies.
    ''' </summary>
    Private Sub Calc()
        If RadioButton1.Checked = False Then
            Label2.Text = dblNagasa - Val(TextBox1.Text) - NumericUpDown2.Value * NumericUpDown1.Value
            If Val(Label2.Text) < 100 Then
                Label2.BackColor = System.Drawing.Color.Red
            Else
                Label2.BackColor = System.Drawing.Color.Transparent
            End If
            Label14.Text = Format(NumericUpDown2.Value * NumericUpDown1.Value, "#,##0")
        Else
            Label2.Text = ""
            Label2.BackColor = System.Drawing.Color.Transparent
            Label14.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Reads the first and second picked points from the header, with strHp(1, n) as X and strHp(2,
    ''' n) as Y, and keeps them in the base and target fields.
    ''' </summary>
    Private Sub Nagasa()
        '-----	作図する始点と終点の座標情報を獲得（親）----- 
        dblKitenX = CL.JwcTempData.SudtHeader.strHp(1, 1)
        dblKitenY = CL.JwcTempData.SudtHeader.strHp(2, 1)
        dblTargetX = CL.JwcTempData.SudtHeader.strHp(1, 2)
        dblTargetY = CL.JwcTempData.SudtHeader.strHp(2, 2)
        ' The resulting length is shown in Label1 and drives DummyCalc and Calc.
        dblNagasa = kyori.Kyori(dblKitenX, dblKitenY, dblTargetX, dblTargetY)
        ' Atan2 gives -180 to 180, so a second point to the left of the first points the angle
        ' that way, and one straight above or below gives ±90.
        dblKakudo = Math.Atan2(dblTargetY - dblKitenY, dblTargetX - dblKitenX) * 180 / Math.PI
        Label1.Text = Format(dblNagasa, "#,##0")
    End Sub
    ''' <summary>
    ''' Moves the labels and radio buttons onto PictureBox1 so they draw over its image; each
    ''' position is reduced by the picture's own position so the control stays where it appeared on
    ''' the form.
    ''' </summary>
    Private Sub LabelTrabsfor()
        PictureBox1.Controls.Add(Label1) : Label1.Top -= PictureBox1.Top : Label1.Left -= PictureBox1.Left
        PictureBox1.Controls.Add(Label2) : Label2.Top -= PictureBox1.Top : Label2.Left -= PictureBox1.Left
        PictureBox1.Controls.Add(Label3) : Label3.Top -= PictureBox1.Top : Label3.Left -= PictureBox1.Left
        PictureBox1.Controls.Add(Label4) : Label4.Top -= PictureBox1.Top : Label4.Left -= PictureBox1.Left
        PictureBox1.Controls.Add(Label9) : Label9.Top -= PictureBox1.Top : Label9.Left -= PictureBox1.Left
        PictureBox1.Controls.Add(Label11) : Label11.Top -= PictureBox1.Top : Label11.Left -= PictureBox1.Left
        PictureBox1.Controls.Add(Label12) : Label12.Top -= PictureBox1.Top : Label12.Left -= PictureBox1.Left
        PictureBox1.Controls.Add(Label13) : Label13.Top -= PictureBox1.Top : Label13.Left -= PictureBox1.Left
        PictureBox1.Controls.Add(Label14) : Label14.Top -= PictureBox1.Top : Label14.Left -= PictureBox1.Left
        PictureBox1.Controls.Add(RadioButton1) : RadioButton1.Top -= PictureBox1.Top : RadioButton1.Left -= PictureBox1.Left
        PictureBox1.Controls.Add(RadioButton2) : RadioButton2.Top -= PictureBox1.Top : RadioButton2.Left -= PictureBox1.Left
        PictureBox1.Controls.Add(RadioButton3) : RadioButton3.Top -= PictureBox1.Top : RadioButton3.Left -= PictureBox1.Left
    End Sub
    ''' <summary>
    ''' Copies the dimension line, leader, text and point colours that JwwSunpo.GetSunpo has just
    ''' read, so it must follow that call.
    ''' </summary>
    Private Sub GetSunpoState()
        '-----	作図する寸法色の捜し	-----   
        intSunpoColorNo = JwwSunpo.JwwSunpoState.intSENColor   '寸法色の捜し
        intSunpoColorHikidashiNo = JwwSunpo.JwwSunpoState.intHIKIDASHIColor
        intSunpoCnName = JwwSunpo.JwwSunpoState.intMOJINO
        intSunpoLineNo = 1
        intDotColor = JwwSunpo.JwwSunpoState.intTENColor
    End Sub
    '------------------------------------------------------------------------
    ' 出   力：ByteのRGB
    ' 機能説明：カラー名の返還
    '------------------------------------------------------------------------
    Private Function ColorName(ByVal strColorName As String) As String()

        ' Left-pads the hex value to six digits and reads it low byte first, so the last two
        ' digits are red, the middle two green and the first two blue. "FF" becomes "0000FF" and
        ' gives red &HFF, green &H00 and blue &H00.
        Dim strColorData As String = "000000"
        Dim strRgb(2) As String

        strColorData = Strings.Right(strColorData & strColorName, 6)


        strRgb(0) = "&H" & Strings.Right(strColorData, 2)
        strRgb(1) = "&H" & Mid(strColorData, 3, 2)
        strRgb(2) = "&H" & Strings.Left(strColorData, 2)
        Return strRgb
    End Function
    '------------------------------------------------------------
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Appends one block of commands for the shape loaded into Data, shifted by the insertion point
    ''' plus the offsets and turned by dbl_Kakudo about the insertion point through
    ''' Rotation.MojiRotation. Colour (lc) and type (lt) rows are written only when the source value
    ''' changes, so a run of like elements shares one header row; the first element always writes
    ''' them because the remembered values start empty. A nonzero intLineColor or intLineType
    ''' replaces the element's value in the written row, while the change test still follows the
    ''' source.
    ''' </summary>
    Private Sub Element_Data_Set(ByVal Data As jwc_tenp_read, ByVal dbl_X As Double, ByVal dbl_Y As Double, ByVal dbl_Kakudo As Double, Optional ByVal dblOffSetX As Double = 0, Optional ByVal dblOffSetY As Double = 0, Optional ByVal intLineType As Integer = 0, Optional ByVal intLineColor As Integer = 0)


        ' 要素毎の読込
        Dim i As Integer
        Dim dblX1, dblY1, dblX2, dblY2, dblHenkou As Double
        Dim strOldColorData As String = ""
        Dim strOldLineType As String = ""

        '-----書き出し時点でそれ以上の細い太さを宣言する	-----
        If intLineType > 2 Then
            ' Callers in this form pass no line type, so this is skipped and each element keeps
            ' its own type.
            strWriteBuff.Append("lt" & intLineType & vbNewLine)     '線種情報の書き込み
        End If

        '-----	ソースの要素数分展開し格納	-----	
        With Data
            ' Elements are indexed from 1; an upper bound of 0 gives no lines.
            For i = 1 To UBound(.JwcTempData.SudtSen)
                dblX1 = .JwcTempData.SudtSen(i).dblX1 + dbl_X + dblOffSetX
                dblY1 = .JwcTempData.SudtSen(i).dblY1 + dbl_Y + dblOffSetY
                dblX2 = .JwcTempData.SudtSen(i).dblX2 + dbl_X + dblOffSetX
                dblY2 = .JwcTempData.SudtSen(i).dblY2 + dbl_Y + dblOffSetY
                Rotation.MojiRotation(dbl_X, dbl_Y, dblX1, dblY1, dbl_Kakudo)
                Rotation.MojiRotation(dbl_X, dbl_Y, dblX2, dblY2, dbl_Kakudo)
                '-----	線色	-----			
                If strOldColorData <> CStr(.JwcTempData.SudtSen(i).shtPenColor) Then
                    strOldColorData = CStr(.JwcTempData.SudtSen(i).shtPenColor)
                    If intLineColor = 0 Then
                        strWriteBuff.Append("lc" & strOldColorData & vbNewLine)
                    Else
                        strWriteBuff.Append("lc" & intLineColor & vbNewLine)
                    End If
                End If
                '-----	線種	-----			
                If strOldLineType <> CStr(.JwcTempData.SudtSen(i).shtType) Then
                    strOldLineType = CStr(.JwcTempData.SudtSen(i).shtType)
                    If intLineType = 0 Then
                        strWriteBuff.Append("lt" & strOldLineType & vbNewLine)     '線種情報の書き込み
                    Else
                        strWriteBuff.Append("lt" & intLineType & vbNewLine)     '線種情報の書き込み
                    End If
                End If
                '----- 座標の書き込み	-----			
                strWriteBuff.Append(dblX1 & " " & dblY1 & " " & dblX2 & " " & dblY2 & vbNewLine)     '寸法線の書き込み		
            Next

            '-----	ソースの要素数分展開し格納	-----			
            If UBound(.JwcTempData.SudtEnko) <> 0 Then     '円が有るとき
                For i = 1 To UBound(.JwcTempData.SudtEnko)
                    dblX1 = .JwcTempData.SudtEnko(i).dblX1 + dbl_X + dblOffSetX
                    dblY1 = .JwcTempData.SudtEnko(i).dblY1 + dbl_Y + dblOffSetY
                    ' The arc's own tilt is added to the insertion angle so that it turns with the
                    ' shape.
                    dblHenkou = .JwcTempData.SudtEnko(i).dblKatamuki + dbl_Kakudo
                    Rotation.MojiRotation(dbl_X, dbl_Y, dblX1, dblY1, dbl_Kakudo)
                    '-----	線色	-----			
                    If strOldColorData <> CStr(.JwcTempData.SudtEnko(i).shtPenColor) Then
                        strOldColorData = CStr(.JwcTempData.SudtEnko(i).shtPenColor)
                        If intLineColor = 0 Then
                            strWriteBuff.Append("lc" & strOldColorData & vbNewLine)
                        Else
                            strWriteBuff.Append("lc" & intLineColor & vbNewLine)
                        End If
                    End If
                    '-----	線種	-----			
                    If strOldLineType <> CStr(.JwcTempData.SudtEnko(i).shtType) Then
                        strOldLineType = CStr(.JwcTempData.SudtEnko(i).shtType)
                        If intLineType = 0 Then
                            strWriteBuff.Append("lt" & strOldLineType & vbNewLine)     '線種
                        Else
                            strWriteBuff.Append("lt" & intLineType & vbNewLine)     '線種
                        End If
                    End If


                    ' Written as "ci x y r"; a full circle (flag 1) ends the row here, otherwise
                    ' start angle, end angle, flattening and tilt follow on the same row.
                    strWriteBuff.Append("ci " & dblX1 & " " & dblY1 & " " & .JwcTempData.SudtEnko(i).dblHankei)  '中心位置、半径

                    If .JwcTempData.SudtEnko(i).bytZenenFlag = 1 Then
                        strWriteBuff.Append(vbNewLine)
                    Else
                        strWriteBuff.Append(" " & .JwcTempData.SudtEnko(i).dblS_kaku & " " & .JwcTempData.SudtEnko(i).dblE_kaku & " " & .JwcTempData.SudtEnko(i).dblHenpei & " " & dblHenkou & vbNewLine)
                    End If
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' On success the order is: build the buffer, write the file, save the choices, close. Closing
    ''' raises FormClosed, which exits the application. Any validation or load failure returns
    ''' before Write_tenp, so the output file is left untouched.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' 番号-Index+1=色番号
        intLineColor = ComboBox6.SelectedIndex + 1 '線色

        If InputCheck() = False Then
            MsgBox(strErr_mes(bytErr_no), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, Me.Text)
            Exit Sub
        End If
        Select Case strWorkMode
            Case "Fuse"            'ヒューズモード
                ' Fuse mode turns the shape by the chosen angle; Section mode keeps dblKakudo from
                ' Nagasa as the run direction.
                dblKakudo = ComboBox11.SelectedItem                     '角度
                If Me.Make_Fuse = False Then Exit Sub
            Case "Section"             'セクションモード
                If Me.Make_Section = False Then Exit Sub
            Case Else
                ' With no mode argument strWorkMode is empty, so nothing is built or written.
                If Debugger.IsAttached Then Stop
                Exit Sub
        End Select
        Call Write_tenp()
        Call Save_Setting()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Places one copy of the width's H file at the first picked point, turned by dblKakudo and
    ''' drawn in the chosen line colour. If the file can't be read, the program is ended and the
    ''' function returns its default False, so Button1_Click writes nothing.
    ''' </summary>
    Private Function Make_Fuse() As Boolean
        Dim jwc_Fuse As New jwc_tenp_read
        dblKitenX = CL.JwcTempData.SudtHeader.strHp(1, 1)
        dblKitenY = CL.JwcTempData.SudtHeader.strHp(2, 1)
        ' Indexes 0 to 2 pick the 300, 350 and 400 files; InputCheck has already required a
        ' selection in Fuse mode.
        Select Case ComboBox1.SelectedIndex
            Case 0 : strDataFileName = "300H.TXT"
            Case 1 : strDataFileName = "350H.TXT"
            Case 2 : strDataFileName = "400H.TXT"
        End Select

        '-----	jwc_temp.txtと同じ階層のデータを読込	-----
        If jwc_Fuse.Jwc_Temp_Get(strFoldName & strDataFileName) = False Then
            MsgBox("正常に【 " & strDataFileName & " 】が読込出来ません。" & vbCrLf & vbCrLf & _
               "このまま続けることができません。", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, Me.Text)
            Application.Exit()  'アプリケーションの終了
            Exit Function
        End If
        Call Element_Data_Set(jwc_Fuse, dblKitenX, dblKitenY, dblKakudo, 0, 0, , intLineColor)     '料理の実行 
        Return True

    End Function

    ''' <summary>
    ''' Loads one part file and stamps it NumericUpDown1 + 1 times along the run. Positions follow
    ''' dblKakudo, the direction between the picked points, while each copy is turned by
    ''' dblKatamuki, the ComboBox11 angle, so the run direction and the part's own rotation are set
    ''' separately.
    ''' </summary>
    Private Function Make_Section() As Boolean
        Dim jwc_Tenp As New jwc_tenp_read
        Dim dblKatamuki As Double, i As Integer, dblX1, dblY1 As Double
        dblKatamuki = ComboBox11.SelectedItem                     '角度

        '-----	ヒューム管	-----
        Select Case True
            ' The first checked option wins: RadioButton2 takes the S file for the chosen width,
            ' and RadioButton3 takes a Y file (Y_1 when CheckBox1 is ticked) regardless of width.
            Case RadioButton2.Checked
                ' /*------------------------------------------------------------------------
                ' 説    明：作図する書きかけファイルの決定
                ' 変    更：2011.01.27
                ' ------------------------------------------------------------------------

                Select Case ComboBox1.SelectedIndex
                    Case 0 : strDataFileName = "300S.TXT"
                    Case 1 : strDataFileName = "350S.TXT"
                    Case 2 : strDataFileName = "400S.TXT"
                End Select
            Case RadioButton3.Checked
                If CheckBox1.Checked = True Then
                    strDataFileName = "Y_1.TXT"
                Else
                    strDataFileName = "Y.TXT"
                End If
        End Select
        '-----	jwc_temp.txtと同じ階層のデータを読込	-----
        If jwc_Tenp.Jwc_Temp_Get(strFoldName & strDataFileName) = False Then
            MsgBox("正常に【 " & strDataFileName & " 】が読込出来ません。" & vbCrLf & vbCrLf & _
               "このまま続けることができません。", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, Me.Text)
            Application.Exit()  'アプリケーションの終了
            Exit Function
        End If
        '-----	ブロックと組み合わせる	-----   
        For i = 0 To NumericUpDown1.Value
            ' Parts are stepped along the picked angle, starting the lower end (TextBox1) from the
            ' base. Count n places n + 1 parts (i = 0..n). With base (0,0), an angle of 90,
            ' spacing 300, a lower end of 400 and 5 rungs, Y runs 400, 700 … 1900.
            dblX1 = dblKitenX + Math.Cos(dblKakudo * Math.PI / 180) * (Val(TextBox1.Text) + NumericUpDown2.Value * i)
            dblY1 = dblKitenY + Math.Sin(dblKakudo * Math.PI / 180) * (Val(TextBox1.Text) + NumericUpDown2.Value * i)
            Call Element_Data_Set(jwc_Tenp, dblX1, dblY1, dblKatamuki, 0, 0, , intLineColor)     '料理の実行 
        Next
        Return True
    End Function
    ''' <summary>
    ''' Opens the output under a FreeFile number, writes the whole buffer with a single Print and
    ''' closes it; a failure is only reported, so Button1_Click still saves the settings and closes
    ''' the form.
    ''' </summary>
    Private Sub Write_tenp()

        '-----	書き込みのコマンド	-----		
        Dim lngSaveFile As Integer

        lngSaveFile = FreeFile()
        Try
            FileOpen(lngSaveFile, strOutPutFoldName & strFileName, OpenMode.Output, OpenAccess.Write)
            Print(lngSaveFile, strWriteBuff.ToString)
            FileClose(lngSaveFile)
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, Text)
        Finally
            FileClose(lngSaveFile)
        End Try
        Call Save_Setting()
    End Sub
    ''' <summary>
    ''' Writes a layer row only when the number differs from the last one, in lowercase hex, so
    ''' layer 10 gives "lya".
    ''' </summary>
    Private Sub WriteLay(ByVal intLayNo As Integer)
        'レイヤ
        If udtLayNo <> intLayNo Then
            strWriteBuff.Append("ly" & StrConv(Hex(intLayNo), VbStrConv.Lowercase) & vbNewLine)
            udtLayNo = intLayNo
        End If

    End Sub
    ''' <summary>
    ''' trap.dat holds four lines in the order Load_Setting reads them: form title, width index,
    ''' colour index, angle index. A combo with no selection is saved as -1.
    ''' </summary>
    Private Sub Save_Setting()
        Dim filenumber As Short

        Try
            filenumber = FreeFile()
            FileOpen(filenumber, strFoldName & "trap.dat", OpenMode.Output, OpenAccess.Write)

            PrintLine(filenumber, Me.Text)	   'タイトル
            PrintLine(filenumber, ComboBox1.SelectedIndex)   'パラメータの順番
            PrintLine(filenumber, ComboBox6.SelectedIndex)   '線色
            PrintLine(filenumber, ComboBox11.SelectedIndex)   '角度

        Catch ex As System.IO.FileNotFoundException
            FileClose(filenumber)
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, Text)
        Finally
            FileClose(filenumber)
        End Try
    End Sub
    ''' <summary>
    ''' Restores the three selections only when the first line contains the expected title word, so
    ''' any other file leaves the designer defaults. A missing file, folder or drive, or a file cut
    ''' short, is skipped silently; other errors are shown. Val("-1") gives -1, which clears that
    ''' selection.
    ''' </summary>
    Private Sub Load_Setting()
        Dim filenumber As Short
        Dim sBuffer As String
        Try
            filenumber = FreeFile()

            FileOpen(filenumber, strFoldName & "trap.dat", OpenMode.Input, OpenAccess.Read)
            sBuffer = LineInput(filenumber)     'タイトル
            If InStr(sBuffer, "タラップ") Then
                sBuffer = LineInput(filenumber)     '選択番号
                ComboBox1.SelectedIndex = Val(sBuffer)
            Else
                Exit Sub
            End If
            sBuffer = LineInput(filenumber)     '線色
            ComboBox6.SelectedIndex = Val(sBuffer)
            sBuffer = LineInput(filenumber)     '角度
            ComboBox11.SelectedIndex = Val(sBuffer)

            FileClose(filenumber)
        Catch ex As System.IO.FileNotFoundException
            FileClose(filenumber)
        Catch ex As System.IO.EndOfStreamException
            FileClose(filenumber)
        Catch ex As System.IO.DirectoryNotFoundException
            FileClose(filenumber)
        Catch ex As System.IO.DriveNotFoundException
            FileClose(filenumber)
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, Text)
        Finally
            FileClose(filenumber)
        End Try
    End Sub
    '----- テキストボックスの入力を数字のみにする	-----
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        ' Blocks printable characters from space through "/" and everything above "9", so only
        ' digits and control keys such as Backspace reach the box.
        If (e.KeyChar >= CChar(" ") And e.KeyChar < CChar("0")) Or _
        (e.KeyChar > CChar("9")) Or _
        (e.KeyChar = CChar("/")) Then
            'ビープ音を鳴らす
            Beep()
            'イベントをキャンセルする
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' These change handlers rerun Calc so the upper gap and total span follow every edit of the
    ''' lower end, count or spacing.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Call Calc()
    End Sub


    Private Sub NumericUpDown2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Calc()
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        Call Calc()
    End Sub


    Private Sub NumericUpDown2_ValueChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown2.ValueChanged
        Call Calc()
    End Sub


    ''' <summary>
    ''' Index k paints the box with pen colour k + 1, which matches the number Button1_Click writes.
    ''' </summary>
    Private Sub ComboBox6_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        If blnColorCahngeMode = False Then Exit Sub
        CType(sender, ComboBox).BackColor = ColorType(CType(sender, ComboBox).SelectedIndex + 1)
    End Sub
End Class
