' Parses a line-based drawing text file into the public JwcTempData structure: header settings,
' points, line segments, circles and arcs, text, solid faces and dimensions. Jwc_Temp_Get opens
' the file, requires the first line to be "hq", and routes every later line by its length and its
' leading characters. Attribute lines update string fields of SudtHeader. Before the first "#"
' line they set defaults, and after it they set per-element values. An "ms" line sets a mode that
' sends text and bare coordinate lines to the dimension array. Each Get_ routine appends one
' record and copies the current attributes into it, so attribute lines must come before the
' elements that depend on them.
Imports System.IO
Imports System.Windows.Forms.Form
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Holds the parsed result in the public field JwcTempData. A caller runs Jwc_Temp_Get and then
''' reads the header and the element arrays; the private Get_ routines are called only from inside
''' that loop.
''' </summary>
Public Class jwc_tenp_read
#Region "JW_cad TEMP 構造体定義"
    '/*  Ｊｗ＿ｃａｄ読込み構造体定義 */
    Public Structure JwcData
        '/* ***** Word(2bites)＝Int16 ***** */
        '/* ***** DWord(4bites)＝Int32 ***** */

        Dim SudtHeader As Header                    '/* ヘッダー部データー */
        ''' <summary>
        ''' Every element array starts with one empty element from Initialize_Array. Each Get_
        ''' routine grows it by one with ReDim Preserve and fills the new last index, so records
        ''' appended by those routines run from index 1 to UBound.
        ''' </summary>
        Dim Sudtten() As P_Ten                      '/* 点(COM)データー */
        Dim SudtSen() As P_Sen                      '/* 線(SEN)データー */
        Dim SudtEnko() As P_Enko                    '/* 円弧(ARC)データー */
        ''' <summary>
        ''' Text records come from the ch, cv, cs, cr, co, cp, ct, ck, cz and c2 lines read outside
        ''' dimension mode, one record per line, through Get_Text.
        ''' </summary>
        Dim SudtMoji() As P_Moji                    '/* 文字(TEXT)データー */
        ''' <summary>
        ''' Filled by Get_Solid from sl, sc, se, so and sg lines; strSolidType in each record tells
        ''' which form the line had.
        ''' </summary>
        Dim SudtSolid() As P_Solid                     '/* SOLID(SOLID)データー */
        ''' <summary>
        ''' Each element pairs an arrow line with its measurement text. A bare coordinate line in
        ''' dimension mode creates the element, and a following text line fills the text half of
        ''' that same last element.
        ''' </summary>
        Dim SudtSunpou() As P_Sunpou                '/* 寸法データー */

        ''' <summary>
        ''' Resets each array to a single element at index 0, which drops anything kept from an
        ''' earlier read. It must run before any Get_ routine, because those routines call UBound on
        ''' the arrays, and UBound throws on an array that was never dimensioned.
        ''' </summary>
        Public Sub Initialize_Array()                                   'v23
            ReDim Sudtten(0)                                            'v23
            ReDim SudtSen(0)                                            'v23
            ReDim SudtEnko(0)                                           'v23
            ReDim SudtMoji(0)                                           'v23
            ReDim SudtSolid(0)                                          'v23
            ReDim SudtSunpou(0)                                         'v23
        End Sub

    End Structure
    ''' <summary>
    ''' Holds both the file's header values and the running attribute state that the parser carries
    ''' from line to line. Most values are kept as raw strings and converted with Val only when an
    ''' element record is built.
    ''' </summary>
    Public Structure Header
        '/* ***** Word(2bites)＝Int16 ***** */
        '/* ***** DWord(4bites)＝Int32 ***** */

        Dim strZikuKaku As String           '次数情報          '/* 軸角　（文字列） */
        ''' <summary>
        ''' The whole "hn" line split on single spaces, so element 0 is the tag itself and the
        ''' values start at element 1.
        ''' </summary>
        Dim strHani() As String             '描画範囲情報          '/* 描画範囲（文字列） */
        ''' <summary>
        ''' Laid out as 3 rows by N columns, with one column per "hp" line. Columns are the last
        ''' dimension because ReDim Preserve can only grow the last one. Initialize leaves column 0
        ''' empty, so the first hp line fills column 1.
        ''' </summary>
        Dim strHp(,) As String              '表示倍率情報　（文字列）  '/* 表示倍率（文字列） */
        'hp 00 245.133388 612.833472 306.416718
        'hp 01 153.208359 383.020889 76.604179
        'hp 10 76.604179 191.510447 76.604179
        'hp 11 38.302090 95.755224 76.604179
        Dim strZumenSize As String          '図面サイズ情報
        ''' <summary>
        ''' The whole "hs" line split on single spaces, with the tag kept in element 0.
        ''' </summary>
        Dim strHs() As String
        ''' <summary>
        ''' Split on single spaces with the tag kept at element 0, so element n is the value for
        ''' size type n, and Get_Text indexes it with a type from 1 to 10. For "hcw 2 3 4",
        ''' strHcw(2) is "3". Two spaces in a row give an empty element and shift every later index.
        ''' </summary>
        Dim strHcw() As String              '文字基本幅（文字列）      '/* 文字幅（文字列） */
        ''' <summary>
        ''' Indexed by the same size type as strHcw, and has the same layout and the same shifting
        ''' on doubled spaces.
        ''' </summary>
        Dim strHch() As String              '文字基本高さ（文字列）        '/*　文字高（文字列） */
        ''' <summary>
        ''' Indexed by the same size type as strHcw; gives the character spacing for types 1 to 10.
        ''' </summary>
        Dim strHcd() As String              '文字基本間隔（文字列）        '/*　文字間隔（文字列） */
        ''' <summary>
        ''' Scratch array for the hp line currently being read. Only its first three elements are
        ''' copied into strHp.
        ''' </summary>
        Dim strHp1() As String
        ''' <summary>
        ''' Unlike strHcw, this array comes from Split2.SplitSkipRepeats, but it is indexed by the
        ''' same size type to give the text colour.
        ''' </summary>
        Dim strHcc() As String              '文字基本色情報　　　（文字列）
        ''' <summary>
        ''' The whole "cn0" line split on single spaces, stored as read.
        ''' </summary>
        Dim cn0() As String
        Dim strJwc_Temp_FileName As String


        ''' <summary>
        ''' Each Def/individual pair below works the same way. Lines before the first "#" set the
        ''' Def value and later lines set the individual one. Every Get_ routine uses the individual
        ''' value when it is non-empty and falls back to the Def value otherwise.
        ''' </summary>
        Dim strDefFontName As String        '/* 文字フォント　規定　（文字列） */
        Dim strFontName As String           '/* 文字フォント　個別　（文字列） */

        Dim strDefMojiType As String        '/* 文字サイズ　規定　（文字列） */
        Dim strMojiType As String           '/* 文字サイズ　個別　（文字列） */

        ''' <summary>
        ''' A single character that the Get_ routines read as a hexadecimal digit through
        ''' Val("&amp;h" + value). For example, "A" becomes grey 10.
        ''' </summary>
        Dim strDefGlay As String            '/* グレイ　規定　（文字列） */
        Dim strGlay As String               '/* グレイ　個別　（文字列） */
        ''' <summary>
        ''' Read as a hexadecimal digit in the same way as the grey, so layers 0 to 15 fit in one
        ''' character.
        ''' </summary>
        Dim strDefLay As String             '/* レイヤー　規定　（文字列） */
        Dim strLay As String                '/* レイヤー　個別　（文字列） */
        ''' <summary>
        ''' Holds everything after the two-character tag, so it can be longer than one character.
        ''' The Get_ routines convert it with decimal Val.
        ''' </summary>
        Dim strDefLineColor As String       '/* 線色　規定　（文字列） */
        Dim strLineColor As String                  '/* 線色　個別　（文字列） */
        ''' <summary>
        ''' One character taken from the end of a three-character "lt" line; Get_Sen and Get_Circle
        ''' convert it with decimal Val.
        ''' </summary>
        Dim strDefLineType As String        '/* 線種　規定　（文字列） */
        Dim strLineType As String           '/* 線種　個別　（文字列） */
        ''' <summary>
        ''' One character taken from the end of a three-character "lw" line; it becomes intLw in
        ''' points, lines, arcs and dimension lines.
        ''' </summary>
        Dim strDefLineWide As String        '/* 線幅　規定　（文字列） */
        Dim strLineWide As String           '/* 線幅　個別　（文字列） */

        ''' <summary>
        ''' Get_Text and Get_Sunpou read strMojiKiten directly, with no fallback to strDefMojiKiten.
        ''' </summary>
        Dim strMojiKiten As String          '/* 文字位置　個別のみ　（文字列） */
        Dim strDefMojiKiten As String       '/* 文字位置　規定　（文字列） */

        ''' <summary>
        ''' Set from a "lc1" line starting at character 6. Every solid record takes its colour from
        ''' this value, whatever the grey/layer mode.
        ''' </summary>
        Dim strSolidColor As String         '/* ソリッドエリア色　（文字列） */
        ''' <summary>
        ''' The latest two-character z tag seen. Each Get_ routine stores Val of it in
        ''' intZukeiZokusei.
        ''' </summary>
        Dim strZukeiType As String          '/* 図形属性　（文字列） */

        ''' <summary>
        ''' Sixteen slots for indexes 0 to 15, which is the range one hexadecimal digit can name.
        ''' </summary>
        Dim strGlayName() As String         '/* グレイ名称　（文字列） */
        ''' <summary>
        ''' Indexed by grey and then by layer, 16 by 16. Get_Glay fills a slot through intTarGetGlay
        ''' and intTarGetLay.
        ''' </summary>
        Dim strLayName(,) As String         '/* レイヤー名称　（文字列） */

        Dim intGlayProtect() As Integer     '/* グレイプロテクト　（整数型） */
        Dim intLayProtect(,) As Integer     '/* レイヤープロテクト　（整数型） */

        ''' <summary>
        ''' Counts the "pl" lines read so far. Every record stores the count that is current when it
        ''' is built, so all records between two pl lines share one number, and records before the
        ''' first pl carry 0.
        ''' </summary>
        Dim intKyokusenNo As Long           '/* 曲線番号ヘッダー　（整数型） */

        ''' <summary>
        ''' Taken from a "pn" line. Get_Point assigns this string to the Int16 shtPenColor, which
        ''' relies on implicit conversion.
        ''' </summary>
        Dim strDotColor As String           '/* 点色規定情報　（文字列） */

        ''' <summary>
        ''' Set by a grey protect line in Get_Glay and used as the index for the grey name line and
        ''' the layer lines that follow. A name line must therefore come after the protect line of
        ''' the same grey.
        ''' </summary>
        Dim intTarGetGlay As Integer        '/* ターゲットグレー */
        Dim intTarGetLay As Integer         '/* ターゲットレイヤー */
        ''' <summary>
        ''' Creates the name and protect tables fresh and gives strHp a single empty column.
        ''' Jwc_Temp_Get calls this at the start of each read.
        ''' </summary>
        Public Sub Initialize()
            ReDim strHp(2, 0)
            ReDim strGlayName(15)
            ReDim strLayName(15, 15)
            ReDim intGlayProtect(15)
            ReDim intLayProtect(15, 15)
        End Sub
    End Structure


    ''' <summary>
    ''' Point record built by Get_Point. shtType stays 0 for the short form that has only x and y.
    ''' </summary>
    Public Structure P_Ten              'First
        Dim shtGLayer As Int16          'レイヤーグレイ
        Dim shtLayer As Int16           'レイヤー番号
        Dim shtPenColor As Int16        '色番号
        Dim shtType As Int16            '形式（０＝点、１＝黒丸、２＝白丸、３＝Ｘ）
        Dim dblX1 As Double             'Ｘ座標
        Dim dblY1 As Double             'Ｙ座標
        Dim dblKaitenKaku As Double     '回転角度
        Dim dblBairitsu As Double       '倍率
        Dim intLw As Integer                    '線幅
        Dim intZukeiZokusei As Integer          '図形属性
        Dim intKyokusen As Integer              '曲線属性
    End Structure

    ''' <summary>
    ''' Line segment record with two end points, built by Get_Sen or by the arrow half of a
    ''' dimension.
    ''' </summary>
    Public Structure P_Sen              'Second
        Dim shtGLayer As Int16          'レイヤーグレイ
        Dim shtLayer As Int16           'レイヤー番号
        Dim shtType As Int16            '線種番号
        Dim shtPenColor As Int16        '色番号
        Dim dblX1 As Double             'Ｘ距離
        Dim dblY1 As Double             'Ｙ距離
        Dim dblX2 As Double             'Ｘ距離
        Dim dblY2 As Double             'Ｙ距離
        Dim intLw As Integer                    '線幅
        Dim intZukeiZokusei As Integer          '図形属性
        Dim intKyokusen As Integer              '曲線属性
    End Structure

    ''' <summary>
    ''' Circle or arc record built by Get_Circle. bytZenenFlag is 1 when the line held only centre
    ''' and radius; otherwise the angle, flatness and tilt fields are filled.
    ''' </summary>
    Public Structure P_Enko     'Third
        Dim shtGLayer As Int16      'レイヤーグレイ
        Dim shtLayer As Int16       'レイヤー番号
        Dim shtType As Int16        '線種番号
        Dim shtPenColor As Int16    '色番号
        Dim dblX1 As Double         'Ｘ座標
        Dim dblY1 As Double         'Ｙ座標
        Dim dblHankei As Double     '半径
        Dim dblS_kaku As Double     '始点角度
        Dim dblE_kaku As Double     '終点角度
        Dim dblHenpei As Double     '扁平率
        Dim dblKatamuki As Double   '傾き角度
        Dim intLw As Integer                            '線幅
        Dim intZukeiZokusei As Integer                  '図形属性
        Dim intKyokusen As Integer                      '曲線属性
        Dim bytZenenFlag As Byte                        '全円フラグ
    End Structure

    ''' <summary>
    ''' Text record. strType ends as "0" when the size was written inline rather than picked from
    ''' the header tables by number.
    ''' </summary>
    Public Structure P_Moji     'Forth
        Dim shtGLayer As Int16      'レイヤーグレイ
        Dim shtLayer As Int16       'レイヤー番号
        Dim strFont As String       'フォント名称
        Dim strType As String     'サイズ型
        Dim dblWide As Double       '幅
        Dim dblHight As Double      '高さ
        Dim dblKankaku As Double    '間隔
        Dim shtColor As Int16       '色番号
        Dim dblX1 As Double         'Ｘ座標
        Dim dblY1 As Double         'Ｙ座標
        Dim dbl_LX As Double        '文字列の長さ
        Dim dbl_LY As Double        '文字列の幅
        Dim strString As String '文字列
        Dim intZukeiZokusei As Integer          '図形属性
        Dim strMojiZoukusei As String           '文字属性
        Dim intKiten As Integer                 '文字上下位置
        Dim intKyokusen As Integer              '曲線属性
    End Structure

    ''' <summary>
    ''' Solid face record. Get_Solid sets strSolidType to sl2, sl3, sl4, sc, se, so or sg, and the
    ''' later corner fields are filled only for the forms that carry them.
    ''' </summary>
    Public Structure P_Solid     'Firth
        Dim shtGLayer As Int16      'レイヤーグレイ
        Dim shtLayer As Int16       'レイヤー番号
        Dim dblX1 As Double         '始点Ｘ座標
        Dim dblY1 As Double         '始点Ｙ座標
        Dim dblX2 As Double         '終点Ｘ座標
        Dim dblY2 As Double         '終点Ｙ座標
        Dim dblX3 As Double         '第３点Ｘ座標
        Dim dblY3 As Double         '第３点Ｙ座標
        Dim dblX4 As Double         '第４点Ｘ座標
        Dim dblY4 As Double         '第４点Ｙ座標
        Dim intPenColor As Integer      '色番号
        Dim intZukeiZokusei As Integer      '図形属性
        Dim strMojiZoukusei As String       '文字属性
        Dim intKyokusen As Integer          '曲線属性
        Dim strSolidType As String          'ソリッド型（Ｐｒｉｍａｒｙ Ｇｏｏｄ,Ｃｏｐｙ,Ｅｘ,Ｏｖｅｒ,Ｇｏｏｄ,3,4)
    End Structure
    ''' <summary>
    ''' One dimension: an arrow line and its measurement text, filled in that order by Get_Sunpou.
    ''' </summary>
    Public Structure P_Sunpou           'Seventh'/* 寸法データー */
        Dim SudtSen As P_Sen                                '寸法矢線データー     '線
        Dim SudtMoji As P_Moji                              '寸法測定記号データー  '文字
    End Structure

#End Region


    ''' <summary>
    ''' The single parse result for this instance. Jwc_Temp_Get overwrites it on every call.
    ''' </summary>
    Public JwcTempData As JwcData

    ''' <summary>
    ''' TEMPファイルを開き、データを読む
    ''' </summary>
    Function Jwc_Temp_Get(ByVal strFileName As String) As Boolean
        Dim fh As Integer
        Dim strBuff As String
        ' Turned on by a single "#" line. From then on the three-character attribute lines write
        ' the individual fields instead of the defaults.
        Dim blnKobetsuMode As Boolean = False       '点SW、 At "#" blnKobetsuMode = True
        ' Turned on by "ms" and off by "#". While it is on, text lines and lines that start with a
        ' space go to Get_Sunpou instead of Get_Text and Get_Sen.
        Dim blnSunpouMode As Boolean = False       '寸法線SW、 At "ms"  blnSunpouMode =True
        ' Set by a "pl" line and cleared by "#".
        Dim blnKyokusenMode As Boolean               'At "pl"  blnKyokusenMode =True
        Dim intGlay, intLay As Integer          'グレイナンバー、レイヤーナンバー
        Dim strTempBuff As String
        Dim strTempBuff1() As String
        ' Both reset steps must run before the loop, since every Get_ routine depends on the
        ' arrays and tables existing.
        JwcTempData.SudtHeader.Initialize()
        JwcTempData.Initialize_Array()

        ' FreeFile returns a file number that is not in use, and the number is needed by every
        ' FileOpen, LineInput, EOF and FileClose call below.
        fh = FreeFile()
        Try
            'テンポラリＪＷＣデータをオープン
            FileOpen(fh, strFileName, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

            'テンポラリＪＷＣファイルを１行ずつ読み込んで、各レコードをカットする
            '------------------------------------------------------------------------
            If LineInput(fh) <> "hq" Then
                ' A first line other than "hq" ends the read with only the placeholder elements in
                ' place. Returning from inside Try still runs Finally, which closes the file.
                Return False
            End If

            ' Each line is handled exactly once. Lines of length 1, 2 and 3 are exact tags or tag
            ' plus one value character, and longer lines are matched by prefix.
            Do Until EOF(fh)
                strBuff = LineInput(fh)

                '----------------------------------------------------------------------------------------
                'グレイ情報の場合、グレイナンバータグと実数列の間に半角スペースはないアルゴリズムとする
                '
                '　３バイット以上のデータは２バイト目までをサブストリングしてコマンドを照合する
                '
                '----------------------------------------------------------------------------------------

                Select Case Len(strBuff)
                    ' Blank lines carry no data and are skipped.
                    Case 0 '何もしない

                    ' Only "#" has a meaning among single-character lines; any other single
                    ' character is ignored.
                    Case 1
                        Select Case strBuff
                            Case "#"                                                    'ＪＷＣタグ
                                blnKobetsuMode = True
                                blnSunpouMode = False
                                blnKyokusenMode = False
                                Exit Select
                        End Select

                        Exit Select

                    ' Only a line that is exactly "pl" or "z1" to "z5" is acted on; other
                    ' two-character lines are ignored.
                    Case 2

                        Select Case strBuff.Substring(0, 2)
                            Case "pl"                                                      '寸法矢線（ Ｐｒｉｍａｒｙ Ｌｉｎｅ )
                                ' For example, after two "pl" lines every following record gets
                                ' intKyokusen 2, until the next pl line.
                                blnKyokusenMode = True
                                '図形属性をカウント
                                JwcTempData.SudtHeader.intKyokusenNo = JwcTempData.SudtHeader.intKyokusenNo + 1
                                Exit Select

                            Case "z1", "z2", "z3", "z4", "z5"                              '図形属性（４ｋ用）
                                ' The whole tag, such as "z3", is kept; the Get_ routines convert
                                ' it when they build a record.
                                JwcTempData.SudtHeader.strZukeiType = strBuff.Substring(0, 2)
                                Exit Select
                        End Select

                        Exit Select

                    ' Three-character lines are a two-character tag followed by one value
                    ' character, so Right(…,1) and Mid(…,3) give the same character here.
                    Case 3
                        strTempBuff = strBuff.Substring(0, 2)

                        Select Case strTempBuff

                            Case "lg"                                                          'グレイ
                                ' Before the first "#" line these settings are the header
                                ' defaults. After it they are per-element values, and an empty one
                                ' falls back to the default in each Get_ routine. Nothing in this
                                ' method sets blnKobetsuMode back to False.
                                If blnKobetsuMode = True Then
                                    ' For example, "lgA" stores "A", which the Get_ routines later
                                    ' read as grey 10.
                                    JwcTempData.SudtHeader.strGlay = VB.Right(strBuff, 1)
                                Else
                                    JwcTempData.SudtHeader.strDefGlay = VB.Right(strBuff, 1)
                                End If

                                Exit Select

                            Case "ly"                                                           'レイヤー
                                If blnKobetsuMode = True Then
                                    JwcTempData.SudtHeader.strLay = VB.Right(strBuff, 1)
                                Else
                                    JwcTempData.SudtHeader.strDefLay = VB.Right(strBuff, 1)
                                End If

                                Exit Select
                            ' Mid from position 3 keeps the value part of the tag line. On a
                            ' three-character line that is just the last character.
                            Case "lc"                                                           '線色
                                If blnKobetsuMode = True Then
                                    JwcTempData.SudtHeader.strLineColor = VB.Mid(strBuff, 3)

                                Else
                                    JwcTempData.SudtHeader.strDefLineColor = VB.Mid(strBuff, 3)
                                End If

                                Exit Select
                            Case "lt"                                                           '線種
                                If blnKobetsuMode = True Then
                                    JwcTempData.SudtHeader.strLineType = VB.Right(strBuff, 1)
                                Else
                                    JwcTempData.SudtHeader.strDefLineType = VB.Right(strBuff, 1)
                                End If

                                Exit Select
                            Case "lw"                                                           '線幅
                                If blnKobetsuMode = True Then
                                    JwcTempData.SudtHeader.strLineWide = VB.Right(strBuff, 1)
                                Else
                                    JwcTempData.SudtHeader.strDefLineWide = VB.Right(strBuff, 1)
                                End If

                                Exit Select
                            ' For example, "cn5" selects size type 5, which Get_Text uses to index
                            ' strHcw, strHch, strHcd and strHcc.
                            Case "cn"                                                           '文字種
                                If blnKobetsuMode = True Then
                                    JwcTempData.SudtHeader.strMojiType = VB.Mid(strBuff, 3)
                                Else
                                    JwcTempData.SudtHeader.strDefMojiType = VB.Mid(strBuff, 3)
                                End If

                                Exit Select
                            Case "cc"                                                           '文字基点
                                If blnKobetsuMode = True Then
                                    JwcTempData.SudtHeader.strMojiKiten = VB.Right(strBuff, 1)
                                Else
                                    JwcTempData.SudtHeader.strDefMojiKiten = VB.Right(strBuff, 1)
                                End If

                                Exit Select
                            ' Dimension mode stays on until the next "#" line, so every following
                            ' text line and space-led line becomes part of a dimension.
                            Case "ms"                                                           '寸法の測定記号の場合（ Ｍｅｓｕｒｅ Ｓｙｍｂｏｌ )
                                blnSunpouMode = True

                                Exit Select
                            ' The dot colour has no default/individual split; the last "pn" line
                            ' wins.
                            Case "pn"                                                           '点の色
                                JwcTempData.SudtHeader.strDotColor = VB.Mid(strBuff, 3)

                                Exit Select

                        End Select

                        Exit Select

                    ' A long line goes through three Select blocks in turn: three-character tags,
                    ' then two-character tags, then a leading space. None of the tags in one block
                    ' shares a prefix with another block, so each line is acted on by at most one
                    ' block.
                    Case Else
                        strTempBuff = strBuff.Substring(0, 3)

                        Select Case strTempBuff
                            ' Mid from position 3 keeps the "0" and everything after it. For "cn0
                            ' 2 3 1 5" the type becomes "0 2 3 1 5". Get_Text then takes the long
                            ' form and reads width 2, height 3, spacing 1 and colour 5 from fields
                            ' 1 to 4.
                            Case "cn0"                                                              '文字種
                                If blnKobetsuMode = True Then
                                    JwcTempData.SudtHeader.strMojiType = VB.Mid(strBuff, 3)
                                Else
                                    JwcTempData.SudtHeader.strDefMojiType = VB.Mid(strBuff, 3)
                                End If
                                JwcTempData.SudtHeader.cn0 = strBuff.Split(" ")
                                Exit Select

                            ' For example, "cn10" yields the type "10", which is one of the
                            ' numbered size types 1 to 10, so the header tables are used.
                            Case "cn1"                                                              '文字種
                                If blnKobetsuMode = True Then
                                    JwcTempData.SudtHeader.strMojiType = VB.Mid(strBuff, 3)
                                Else
                                    JwcTempData.SudtHeader.strDefMojiType = VB.Mid(strBuff, 3)
                                End If

                                Exit Select

                            Case "hzs"                                                              '図面サイズ情報
                                ' Mid from position 5 skips the "hzs" tag and the character after
                                ' it.
                                JwcTempData.SudtHeader.strZumenSize = VB.Mid(strBuff, 5)
                                Exit Select

                            ' The size tables must be read before any text line that uses a
                            ' numbered size type, or the lookup in Get_Text has no array to index.
                            Case "hcw"                                                             '文字基本幅（文字列）      '/* 文字幅（文字列） */
                                JwcTempData.SudtHeader.strHcw = strBuff.Split(" ")
                                Exit Select

                            Case "hch"                                                              '文字基本高さ（文字列）        '/*　文字高（文字列） */
                                JwcTempData.SudtHeader.strHch = strBuff.Split(" ")
                                Exit Select

                            Case "hcd"                                                              '文字基本間隔（文字列）        '/*　文字間隔（文字列） */
                                JwcTempData.SudtHeader.strHcd = strBuff.Split(" ")
                                Exit Select
                            Case "hcc"                                                              '文字基本色
                                ' This is the only size table built with Split2.SplitSkipRepeats
                                ' rather than a plain single-space Split.
                                JwcTempData.SudtHeader.strHcc = Split2.SplitSkipRepeats(strBuff, " ")                                                                  '文字基本色情報　　　（文字列）
                                Exit Select
                            Case "fil"                                                              'JWTEMPファイル名称
                                ' Keeps the line from its sixth character on, past the "fil" tag
                                ' and the two characters after it.
                                JwcTempData.SudtHeader.strJwc_Temp_FileName = VB.Mid(strBuff, 6)
                                Exit Select

                            ' The three-character tag includes the quote character, so Mid from
                            ' position 4 returns the font name that follows it.
                            Case "cn"""                                                             '文字フォント
                                If blnKobetsuMode = True Then
                                    JwcTempData.SudtHeader.strFontName = VB.Mid(strBuff, 4)
                                Else
                                    JwcTempData.SudtHeader.strDefFontName = VB.Mid(strBuff, 4)
                                End If

                                Exit Select

                            Case "lc1"
                                ' Keeps the line from its sixth character on. Get_Solid converts
                                ' this value with Val for every solid.
                                JwcTempData.SudtHeader.strSolidColor = VB.Mid(strBuff, 6)
                                Exit Select

                        End Select
                        ' The second dispatch looks at only the first two characters, so tags
                        ' followed by digits or other text, such as "lg3 1", land here.
                        strTempBuff = VB.Left(strBuff, 2)
                        Select Case strTempBuff
                            Case "hp"                                                               '表示倍率
                                JwcTempData.SudtHeader.strHp1 = Split2.SplitSkipRepeats(strBuff, " ")
                                ' The first hp line turns strHp(2,0) into strHp(2,1) and fills
                                ' column 1; each later hp line adds one more column.
                                ReDim Preserve JwcTempData.SudtHeader.strHp(2, UBound(JwcTempData.SudtHeader.strHp, 2) + 1)
                                ' Only elements 0 to 2 of the split hp line are copied; any
                                ' further fields stay only in strHp1 until the next hp line
                                ' replaces it.
                                JwcTempData.SudtHeader.strHp(0, UBound(JwcTempData.SudtHeader.strHp, 2)) = JwcTempData.SudtHeader.strHp1(0)
                                JwcTempData.SudtHeader.strHp(1, UBound(JwcTempData.SudtHeader.strHp, 2)) = JwcTempData.SudtHeader.strHp1(1)
                                JwcTempData.SudtHeader.strHp(2, UBound(JwcTempData.SudtHeader.strHp, 2)) = JwcTempData.SudtHeader.strHp1(2)

                                Exit Select

                            Case "hn"                                                               '描画範囲
                                ' Replaced wholesale by each "hn" line, so only the last one is
                                ' kept.
                                JwcTempData.SudtHeader.strHani = strBuff.Split(" ")
                                Exit Select

                            Case "hk"                                                               '次数情報
                                ' Mid from position 4 skips the "hk" tag and one separator
                                ' character.
                                JwcTempData.SudtHeader.strZikuKaku = VB.Mid(strBuff, 4)

                                Exit Select

                            Case "hs"                                                              'Hs情報
                                JwcTempData.SudtHeader.strHs = strBuff.Split(" ")                                                           'Hs
                                Exit Select

                            ' In dimension mode the text is written into the last dimension
                            ' element, which the preceding coordinate line created. Outside that
                            ' mode a new text record is appended.
                            Case "ch", "cv", "cs", "cr", "co", "cp", "ct", "ck", "cz", "c2"         '文字寸法情報
                                If blnSunpouMode = True Then
                                    Get_Sunpou(strBuff, "T")
                                Else
                                    Get_Text(strBuff)

                                End If

                                Exit Select

                            Case "ci"                                                               '円（図形）情報
                                ' Circles and arcs are not split by dimension mode; every "ci"
                                ' line becomes a new arc record.
                                Get_Circle(strBuff)

                                Exit Select

                            '------------------------------------
                            'グレイ関連コマンドはCase文の出現順序に注意
                            '------------------------------------
                            Case "lg"                                                               'グレイ情報
                                ' Select Case takes the first matching Case, so every long "lg"
                                ' line goes to Get_Glay as a protect or name line. Exactly
                                ' three-character "lg" lines were already handled above as the
                                ' current grey setting.
                                Get_Glay(strBuff)

                                Exit Select

                            Case "ly"                                                               'レイヤー情報
                                ' Long "ly" lines go to Get_Glay as well, which tells grey from
                                ' layer lines by their first two characters.
                                Get_Glay(strBuff)

                                Exit Select

                            Case "sl"                                                               '４角の面情報
                                ' The sl, sc/se/so and sg branches all call Get_Solid, which tells
                                ' the forms apart by the same two characters.
                                Get_Solid(strBuff)

                                Exit Select
                            Case "sc", "se", "so"                                                    '立面情報
                                Get_Solid(strBuff)

                                Exit Select
                            Case "sg"                                                               '面情報
                                Get_Solid(strBuff)

                                Exit Select
                            Case "lg"                                                               '  グレ・レイ
                                strTempBuff = VB.Left(strBuff, 3)
                                If strTempBuff = "lgn" Then                                         'グレーレイヤー＿名称
                                    JwcTempData.SudtHeader.strGlayName(intGlay) = VB.Mid(strBuff, 4, 1)
                                Else
                                    intGlay = VB.Mid(strBuff, 3, 1)                                     '１＿ａｒｒａｙ　Grayのグレーレイナンバー取得
                                    strTempBuff1 = Split(strBuff, " ")
                                    JwcTempData.SudtHeader.intGlayProtect(intGlay) = strTempBuff1(1)
                                End If

                                Exit Select
                            Case "ly"                                                              'レイヤー
                                strTempBuff = VB.Left(strBuff, 3)
                                If strTempBuff = "lyn" Then
                                    JwcTempData.SudtHeader.strLayName(intGlay, intLay) = VB.Mid(strBuff, 4, 1)
                                Else
                                    intLay = VB.Mid(strBuff, 3, 1)
                                    strTempBuff1 = Split(strBuff, " ")
                                    JwcTempData.SudtHeader.intLayProtect(intGlay, intLay) = strTempBuff1(1)
                                End If

                                Exit Select

                            ' BL lines are matched only so that they are skipped without any
                            ' effect.
                            Case "BL"                                                               'そのほか
                                Exit Select

                            Case "pt"                                                               '点情報
                                ' Points are not split by dimension mode and always go to
                                ' Get_Point.
                                Get_Point(strBuff)

                                Exit Select
                        End Select
                        ' A line that starts with a space has no tag and holds bare coordinates: a
                        ' line segment, or in dimension mode the arrow line of a new dimension.
                        strTempBuff = VB.Left(strBuff, 1)
                        Select Case strTempBuff
                            Case " "                                                               '線情報
                                If blnSunpouMode = True Then
                                    Get_Sunpou(strBuff, "L")
                                Else
                                    Get_Sen(strBuff)
                                End If

                                Exit Select
                        End Select
                        Exit Select
                End Select

            Loop

            ' A file read to EOF reports True. Records appended before any error stay in
            ' JwcTempData in either outcome.
            FileClose(fh)
            Return True
        Catch ex As FileNotFoundException
            ' A missing file gives False without a message.
            FileClose(fh)
            Return False

        Catch ex As Exception
            ' Any other exception also stops the read, for example an index past the end of a
            ' split array or CDbl on text that is not a number inside a Get_ routine. The lines
            ' parsed up to that point are kept.
            FileClose(fh)
            MessageBox.Show(ex.Message)
            ' With a debugger attached, execution breaks here after the message box so the failing
            ' line can be inspected.
            If Debugger.IsAttached Then Debugger.Break()
            Return False
        Finally
            FileClose(fh)
        End Try

    End Function

    '■文字を処理する
    Private Sub Get_Glay(ByVal strbuff As String)
        Dim strBuffAppend() As String
        Dim strTempBuff As String
        Dim strLyStrings As String
        ' Field 0 is the tag with its index character, such as "lg3", and field 1 is the protect
        ' value.
        strBuffAppend = Strings.Split(Strings.LTrim(strbuff), " ")
        strTempBuff = VB.Left(strbuff, 2)

        Select Case strTempBuff
            Case "lg"
                ' A third character "n" marks a name line. For "lgnFloor" the name "Floor" is
                ' stored under whichever grey the latest protect line selected.
                strLyStrings = VB.Mid(strbuff, 3, 1)
                If strLyStrings = "n" Then
                    JwcTempData.SudtHeader.strGlayName(JwcTempData.SudtHeader.intTarGetGlay) = VB.Mid(strbuff, 4)
                Else
                    ' The last character of field 0 is read as a hexadecimal digit. For "lgA 1"
                    ' the target grey becomes 10 and intGlayProtect(10) becomes 1.
                    JwcTempData.SudtHeader.intTarGetGlay = Val("&h" + VB.Right(strBuffAppend(0), 1))                 'Grayナンバー $
                    JwcTempData.SudtHeader.intGlayProtect(JwcTempData.SudtHeader.intTarGetGlay) = Val(strBuffAppend(1))       'プロテクト
                End If

            Case "ly"
                strLyStrings = VB.Mid(strbuff, 3, 1)
                If strLyStrings = "n" Then
                    ' Layer names are stored under the current grey and layer, so a layer name
                    ' line must follow the protect lines that select both.
                    JwcTempData.SudtHeader.strLayName(JwcTempData.SudtHeader.intTarGetGlay, JwcTempData.SudtHeader.intTarGetLay) = VB.Mid(strbuff, 4)
                Else
                    ' For example, after "lg2 0", the line "ly5 1" sets intTarGetLay to 5 and
                    ' intLayProtect(2,5) to 1.
                    JwcTempData.SudtHeader.intTarGetLay = Val("&h" + VB.Right(strBuffAppend(0), 1))
                    JwcTempData.SudtHeader.intLayProtect(JwcTempData.SudtHeader.intTarGetGlay, JwcTempData.SudtHeader.intTarGetLay) = Val(strBuffAppend(1))
                End If

        End Select

    End Sub

    '■寸法関連データーを読み込み
    Private Sub Get_Sunpou(ByVal strbuff As String, ByVal strType As String)
        Dim strBuffAppend() As String
        Dim strBuff2() As String
        Dim strTempBuff As String

        ' Splitting into at most 6 parts keeps the last part whole, so text with spaces in it
        ' stays in one field. A bare coordinate line loses its leading space to LTrim, so its
        ' coordinates start at field 0.
        strBuffAppend = Split(Strings.LTrim(strbuff), " ", 6)

        Select Case strType

            ' No element is added here. The text goes into the last dimension element, which the
            ' preceding "L" call created, and before any "L" call that is the placeholder at index
            ' 0.
            Case "T"
                '寸法測定記号データー
                If JwcTempData.SudtHeader.strGlay = "" Then
                    ' Grey, layer, font and size type follow the same per-element-else-default
                    ' choice as in Get_Text.
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.shtGLayer = Val("&h" + JwcTempData.SudtHeader.strDefGlay)
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.shtGLayer = Val("&h" + JwcTempData.SudtHeader.strGlay)
                End If
                If JwcTempData.SudtHeader.strLay = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.shtLayer = Val("&h" + JwcTempData.SudtHeader.strDefLay)
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.shtLayer = Val("&h" + JwcTempData.SudtHeader.strLay)
                End If

                If JwcTempData.SudtHeader.strFontName = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strFont = JwcTempData.SudtHeader.strDefFontName
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strFont = JwcTempData.SudtHeader.strFontName
                End If

                If JwcTempData.SudtHeader.strMojiType = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType = JwcTempData.SudtHeader.strDefMojiType
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType = JwcTempData.SudtHeader.strMojiType
                End If

                ' The chosen size type decides the branch: a number from 1 to 10 picks entries
                ' from the header tables, and any other text is parsed as the inline long form.
                strTempBuff = JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType

                Select Case strTempBuff
                    Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"
                        ' Val turns the type text into the table index; type "3" reads strHcw(3),
                        ' strHch(3), strHcd(3) and strHcc(3).
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblWide = Val(JwcTempData.SudtHeader.strHcw(Val(JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType)))
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblHight = Val(JwcTempData.SudtHeader.strHch(Val(JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType)))
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblKankaku = Val(JwcTempData.SudtHeader.strHcd(Val(JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType)))
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.shtColor = Val(JwcTempData.SudtHeader.strHcc(Val(JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType)))
                    Case Else
                        ' The inline form splits the type text itself and then marks the record as
                        ' type "0", the same way Get_Text does.
                        strBuff2 = Split(strTempBuff, " ")
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblWide = Val(strBuff2(1))
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblHight = Val(strBuff2(2))
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblKankaku = Val(strBuff2(3))
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.shtColor = Val(strBuff2(4))
                        JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strType = "0"
                End Select

                ' Field 0 is the tag itself (ch, cv and so on), kept as the text attribute. Fields
                ' 1 to 4 are position and extent, and field 5, the rest of the line, is the string.
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strMojiZoukusei = strBuffAppend(0)
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.intZukeiZokusei = Val(JwcTempData.SudtHeader.strZukeiType)
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.intKyokusen = JwcTempData.SudtHeader.intKyokusenNo
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.intKiten = Val(JwcTempData.SudtHeader.strMojiKiten)

                ' Fields 1 and 2 are the text position, and fields 3 and 4 go into dbl_LX and
                ' dbl_LY.
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblX1 = Val(strBuffAppend(1))
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dblY1 = Val(strBuffAppend(2))
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dbl_LX = Val(strBuffAppend(3))
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.dbl_LY = Val(strBuffAppend(4))
                ' Mid from position 2 drops the first character of field 5 and keeps the rest of
                ' the line as the text.
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtMoji.strString = Mid(strBuffAppend(5), 2)

            Case "L"
                ' A bare coordinate line opens a new dimension, so the array grows before any
                ' field is written and every following assignment targets the new last element.
                ReDim Preserve JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou) + 1)
                '寸法矢線データー
                If JwcTempData.SudtHeader.strGlay = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtGLayer = Val("&h" + JwcTempData.SudtHeader.strDefGlay)
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtGLayer = Val("&h" + JwcTempData.SudtHeader.strGlay)
                End If
                If JwcTempData.SudtHeader.strLay = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtLayer = Val("&h" + JwcTempData.SudtHeader.strDefLay)
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtLayer = Val("&h" + JwcTempData.SudtHeader.strLay)
                End If

                If JwcTempData.SudtHeader.strLineType = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtType = Val(JwcTempData.SudtHeader.strDefLineType)
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtType = Val(JwcTempData.SudtHeader.strLineType)
                End If

                If JwcTempData.SudtHeader.strLineColor = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtPenColor = Val(JwcTempData.SudtHeader.strDefLineColor)
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.shtPenColor = Val(JwcTempData.SudtHeader.strLineColor)
                End If
                ' The line has no tag after LTrim, so fields 0 to 3 are x1, y1, x2 and y2, as in
                ' Get_Sen.
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.dblX1 = Val(strBuffAppend(0))
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.dblY1 = Val(strBuffAppend(1))
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.dblX2 = Val(strBuffAppend(2))
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.dblY2 = Val(strBuffAppend(3))
                If JwcTempData.SudtHeader.strLineWide = "" Then
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.intLw = Val(JwcTempData.SudtHeader.strDefLineWide)
                Else
                    JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.intLw = Val(JwcTempData.SudtHeader.strLineWide)
                End If
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.intZukeiZokusei = Val(JwcTempData.SudtHeader.strZukeiType)
                JwcTempData.SudtSunpou(UBound(JwcTempData.SudtSunpou)).SudtSen.intKyokusen = JwcTempData.SudtHeader.intKyokusenNo

            ' Any other type letter leaves the dimension array unchanged.
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Appends one solid face from an sl, sc, se, so or sg line. The first two corners always come
    ''' from fields 1 to 4, and the form and field count decide how many more are read.
    ''' </summary>
    Private Sub Get_Solid(ByVal strbuff As String)
        Dim strBuffAppend() As String
        Dim strSolidDataType As String


        ReDim Preserve JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid) + 1)
        ' Field 0 is the tag. CDbl, used below, throws on a field that is not numeric, and that
        ' error stops the whole read in the general Catch of Jwc_Temp_Get.
        strBuffAppend = Strings.Split(Strings.LTrim(strbuff), " ")

        If JwcTempData.SudtHeader.strGlay = "" Then
            JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).shtGLayer = Val("&h" + JwcTempData.SudtHeader.strDefGlay)
        Else
            JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).shtGLayer = Val("&h" + JwcTempData.SudtHeader.strGlay)
        End If
        If JwcTempData.SudtHeader.strLay = "" Then
            JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).shtLayer = Val("&h" + JwcTempData.SudtHeader.strDefLay)
        Else
            JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).shtLayer = Val("&h" + JwcTempData.SudtHeader.strLay)
        End If

        ' The colour comes only from the lc1 header value, not from the line colour settings.
        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).intPenColor = Val(JwcTempData.SudtHeader.strSolidColor)
        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX1 = CDbl(strBuffAppend(1))
        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY1 = CDbl(strBuffAppend(2))
        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX2 = CDbl(strBuffAppend(3))
        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY2 = CDbl(strBuffAppend(4))

        'ソリッド（面）の定義　'ｓｌ＿ｎｎｎｎｎ＿４点（ Ｐｒｉｍａｒｙ Ｇｏｏｄ ）
        '                      'ｓｃ＿ｓｓｓ＿ｓｓｓ＿ｎｎｎｎｎ＿１点_Ｃｏｐｙ
        '                      'ｓｅ＿ｓｓｓ＿ｓｓｓ＿ｎｎｎｎｎ＿１点＿Ｅｘ
        '                      'ｓｏ＿ｓｓｓ＿ｓｓｓ＿ｎｎｎｎｎ＿１点＿Ｏｖｅｒ
        '                      'ｓｇ＿ｓｓｓ＿ｓｓｓ＿ｔ＿Ｇｏｏｄ　　　　　　　　Ｐｒｉｍａｒｙ　Ｇｏｏｄ　ポインタなし
        '                                              '   ｓｓｓ＿ｓｓｓ＿ｎｎｎｎｎ＿ｎｎｎｎｎ１＿点　汎用３角面形状
        '                                              '   ｓｓｓ＿ｓｓｓ＿ｎｎｎｎｎ＿ｎｎｎｎｎ＿ｎｎｎｎｎ2＿点（ Ｐｒｉｍａｒｙ Ｇｏｏｄ ）
        strSolidDataType = Strings.Left(strbuff, 2)

        Select Case strSolidDataType
            Case "sl"
                ' The number of fields beyond the first two corners picks the form. For "sl 0 0 10
                ' 0 10 10", UBound is 6 and 6 - 4 = 2, which gives sl3 with a third corner at (10,
                ' 10). Any other count leaves strSolidType unset.
                Select Case UBound(strBuffAppend) - 4
                    Case 0
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strSolidType = "sl2"
                    Case 2
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strSolidType = "sl3"
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX3 = CDbl(strBuffAppend(5))
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY3 = CDbl(strBuffAppend(6))
                    Case 4
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strSolidType = "sl4"
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX3 = CDbl(strBuffAppend(5))
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY3 = CDbl(strBuffAppend(6))
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX4 = CDbl(strBuffAppend(7))
                        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY4 = CDbl(strBuffAppend(8))

                End Select
            Case "sc"
                ' The sc, se, so and sg forms all read fields 5 to 8 as the third and fourth
                ' corners, so their lines need at least nine fields.
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strSolidType = "sc"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX3 = CDbl(strBuffAppend(5))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY3 = CDbl(strBuffAppend(6))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX4 = CDbl(strBuffAppend(7))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY4 = CDbl(strBuffAppend(8))
            Case "se"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strSolidType = "se"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX3 = CDbl(strBuffAppend(5))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY3 = CDbl(strBuffAppend(6))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX4 = CDbl(strBuffAppend(7))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY4 = CDbl(strBuffAppend(8))
            Case "so"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strSolidType = "so"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX3 = CDbl(strBuffAppend(5))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY3 = CDbl(strBuffAppend(6))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX4 = CDbl(strBuffAppend(7))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY4 = CDbl(strBuffAppend(8))
            Case "sg"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).strSolidType = "sg"
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX3 = CDbl(strBuffAppend(5))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY3 = CDbl(strBuffAppend(6))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblX4 = CDbl(strBuffAppend(7))
                JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).dblY4 = CDbl(strBuffAppend(8))
        End Select

        ' The figure tag and pl count are taken for every solid form, as in the other Get_
        ' routines.
        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).intZukeiZokusei = Val(JwcTempData.SudtHeader.strZukeiType)
        JwcTempData.SudtSolid(UBound(JwcTempData.SudtSolid)).intKyokusen = JwcTempData.SudtHeader.intKyokusenNo

    End Sub

    Private Sub Get_Point(ByVal strBuff As String)
        Dim strBuffAppend() As String
        ' Grows the point array first so that every assignment below targets the new last index.
        ReDim Preserve JwcTempData.Sudtten(UBound(JwcTempData.Sudtten) + 1)
        ' Trim removes spaces at both ends before splitting; field 0 is the "pt" tag and fields 1
        ' and 2 are x and y.
        strBuffAppend = Split2.SplitSkipRepeats(Trim(strBuff), " ")


        '点（ＣＯＭ）軸座標データー
        If JwcTempData.SudtHeader.strGlay = "" Then
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).shtGLayer = Val("&h" + JwcTempData.SudtHeader.strDefGlay)
        Else
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).shtGLayer = Val("&h" + JwcTempData.SudtHeader.strGlay)
        End If
        If JwcTempData.SudtHeader.strLay = "" Then
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).shtLayer = Val("&h" + JwcTempData.SudtHeader.strDefLay)
        Else
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).shtLayer = Val("&h" + JwcTempData.SudtHeader.strLay)
        End If
        JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).dblX1 = Val(strBuffAppend(1))
        JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).dblY1 = Val(strBuffAppend(2))
        ' The dot colour string from the latest "pn" line is converted implicitly to the Int16
        ' colour number.
        JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).shtPenColor = JwcTempData.SudtHeader.strDotColor

        ' With only tag, x and y the point is a plain type 0 with scale and rotation left at 0.
        ' Otherwise fields 3, 4 and 5 give scale, rotation angle and point type.
        If UBound(strBuffAppend) = 2 Then
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).shtType = 0
        Else
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).dblBairitsu = Val(strBuffAppend(3))
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).dblKaitenKaku = Val(strBuffAppend(4))
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).shtType = Val(strBuffAppend(5))
        End If
        ' Points take the line width setting, individual before default, like lines and arcs.
        If JwcTempData.SudtHeader.strLineWide = "" Then
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).intLw = Val(JwcTempData.SudtHeader.strDefLineWide)
        Else
            JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).intLw = Val(JwcTempData.SudtHeader.strLineWide)
        End If
        JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).intZukeiZokusei = Val(JwcTempData.SudtHeader.strZukeiType)
        JwcTempData.Sudtten(UBound(JwcTempData.Sudtten)).intKyokusen = JwcTempData.SudtHeader.intKyokusenNo

    End Sub

    Private Sub Get_Text(ByVal strBuff As String)
        Dim strBuffAppend() As String
        Dim strBuff2() As String
        Dim strTempBuff As String

        ReDim Preserve JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji) + 1)
        ' Splitting into at most 6 parts keeps field 5 whole, so spaces inside the text survive.
        ' Field 0 is the tag.
        strBuffAppend = Strings.Split(Strings.LTrim(strBuff), " ", 6)

        If JwcTempData.SudtHeader.strGlay = "" Then
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).shtGLayer = Val("&h" + JwcTempData.SudtHeader.strDefGlay)
        Else
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).shtGLayer = Val("&h" + JwcTempData.SudtHeader.strGlay)
        End If

        If JwcTempData.SudtHeader.strLay = "" Then
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).shtLayer = Val("&h" + JwcTempData.SudtHeader.strDefLay)
        Else
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).shtLayer = Val("&h" + JwcTempData.SudtHeader.strLay)
        End If

        If JwcTempData.SudtHeader.strFontName = "" Then
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strFont = JwcTempData.SudtHeader.strDefFontName
        Else
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strFont = JwcTempData.SudtHeader.strFontName
        End If

        If JwcTempData.SudtHeader.strMojiType = "" Then
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType = JwcTempData.SudtHeader.strDefMojiType
        Else
            JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType = JwcTempData.SudtHeader.strMojiType
        End If

        ' The type picked above drives the size lookup; for example "cn10" earlier gives "10" and
        ' reads element 10 of each header table.
        strTempBuff = JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType
        Select Case strTempBuff
            Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblWide = Val(JwcTempData.SudtHeader.strHcw(Val(JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType)))
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblHight = Val(JwcTempData.SudtHeader.strHch(Val(JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType)))
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblKankaku = Val(JwcTempData.SudtHeader.strHcd(Val(JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType)))
                ' The colour for a numbered type comes from strHcc, which was split differently
                ' from the other three tables.
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).shtColor = Val(JwcTempData.SudtHeader.strHcc(Val(JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType)))

            ' Any other type is the long form. The chosen type text, per-element or default, is split
            ' on spaces, fields 1 to 4 give width, height, spacing and colour, and the record is then
            ' marked as type "0".
            Case Else
                strBuff2 = Split(strTempBuff, " ")
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblWide = Val(strBuff2(1))
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblHight = Val(strBuff2(2))
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblKankaku = Val(strBuff2(3))
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).shtColor = Val(strBuff2(4))
                JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strType = "0"
        End Select

        ' The tag that routed the line here is kept as the text attribute; the position and text
        ' fields follow.
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strMojiZoukusei = strBuffAppend(0)
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).intZukeiZokusei = Val(JwcTempData.SudtHeader.strZukeiType)
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).intKyokusen = JwcTempData.SudtHeader.intKyokusenNo
        ' Only the individual base position is used, so a text before any per-element "cc" line
        ' gets Val of an unset string.
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).intKiten = Val(JwcTempData.SudtHeader.strMojiKiten)

        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblX1 = Val(strBuffAppend(1))
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dblY1 = Val(strBuffAppend(2))
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dbl_LX = Val(strBuffAppend(3))
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).dbl_LY = Val(strBuffAppend(4))
        ' Drops the first character of field 5; the rest of the line, spaces included, is the
        ' text.
        JwcTempData.SudtMoji(UBound(JwcTempData.SudtMoji)).strString = Mid(strBuffAppend(5), 2)

    End Sub

    Private Sub Get_Circle(ByVal strBuff As String)
        Dim strBuffAppend() As String
        ' Grows the arc array first so that all the following writes go to the new record.
        ReDim Preserve JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko) + 1)
        ' Splits on single spaces, so the field count, and with it the full-circle test below,
        ' depends on single spacing in the line.
        strBuffAppend = Split(Strings.LTrim(strBuff), " ")
        '円　（ＣＩ）軸座標データー
        'ci_0 3080.0956   4277.5688   271.62191  0.0          270.0
        'ci_1 6794.3291   3389.2236   247.93349  0.0          359.99997
        '全円の場合 UBoundの値は３となる
        If UBound(strBuffAppend) = 3 Then
            ' Tag, x, y and radius only means a full circle, so no angles are read and they stay
            ' 0.
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).bytZenenFlag = 1
        Else
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).bytZenenFlag = 0
        End If

        If JwcTempData.SudtHeader.strGlay = "" Then
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtGLayer = Val("&h" + JwcTempData.SudtHeader.strDefGlay)
        Else
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtGLayer = Val("&h" + JwcTempData.SudtHeader.strGlay)
        End If

        If JwcTempData.SudtHeader.strLay = "" Then
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtLayer = Val("&h" + JwcTempData.SudtHeader.strDefLay)
        Else
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtLayer = Val("&h" + JwcTempData.SudtHeader.strLay)
        End If

        If JwcTempData.SudtHeader.strLineType = "" Then
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtType = Val(JwcTempData.SudtHeader.strDefLineType)
        Else
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtType = Val(JwcTempData.SudtHeader.strLineType)
        End If

        If JwcTempData.SudtHeader.strLineColor = "" Then
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtPenColor = Val(JwcTempData.SudtHeader.strDefLineColor)
        Else
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).shtPenColor = Val(JwcTempData.SudtHeader.strLineColor)
        End If

        ' Fields 1 to 3 are centre x, centre y and radius in both forms.
        JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).dblX1 = Val(strBuffAppend(1))
        JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).dblY1 = Val(strBuffAppend(2))
        JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).dblHankei = Val(strBuffAppend(3))
        If UBound(strBuffAppend) > 3 Then
            ' The arc form adds start angle, end angle, flatness and tilt in fields 4 to 7.
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).dblS_kaku = Val(strBuffAppend(4))
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).dblE_kaku = Val(strBuffAppend(5))
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).dblHenpei = Val(strBuffAppend(6))
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).dblKatamuki = Val(strBuffAppend(7))
        End If
        If JwcTempData.SudtHeader.strLineWide = "" Then
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).intLw = Val(JwcTempData.SudtHeader.strDefLineWide)
        Else
            JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).intLw = Val(JwcTempData.SudtHeader.strLineWide)
        End If
        ' Figure tag and pl count are copied last, as in every other Get_ routine.
        JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).intZukeiZokusei = Val(JwcTempData.SudtHeader.strZukeiType)
        JwcTempData.SudtEnko(UBound(JwcTempData.SudtEnko)).intKyokusen = JwcTempData.SudtHeader.intKyokusenNo

    End Sub

    Private Sub Get_Sen(ByVal strBuff As String)
        Dim strBuffAppend() As String
        ' Grows the line array first so that the new last index is the record filled below.
        ReDim Preserve JwcTempData.SudtSen(UBound(JwcTempData.SudtSen) + 1)
        ' LTrim removes the leading space that routed this line here, so fields 0 to 3 are x1, y1,
        ' x2 and y2 with no tag field.
        strBuffAppend = Split(Strings.LTrim(strBuff), " ")

        If JwcTempData.SudtHeader.strGlay = "" Then
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtGLayer = Val("&h" + JwcTempData.SudtHeader.strDefGlay)
        Else
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtGLayer = Val("&h" + JwcTempData.SudtHeader.strGlay)
        End If
        If JwcTempData.SudtHeader.strLay = "" Then
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtLayer = Val("&h" + JwcTempData.SudtHeader.strDefLay)
        Else
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtLayer = Val("&h" + JwcTempData.SudtHeader.strLay)
        End If

        ' Line type and colour follow the individual-else-default rule; both are converted with
        ' decimal Val, unlike grey and layer.
        If JwcTempData.SudtHeader.strLineType = "" Then
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtType = Val(JwcTempData.SudtHeader.strDefLineType)
        Else
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtType = Val(JwcTempData.SudtHeader.strLineType)
        End If

        If JwcTempData.SudtHeader.strLineColor = "" Then
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtPenColor = Val(JwcTempData.SudtHeader.strDefLineColor)
        Else
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).shtPenColor = Val(JwcTempData.SudtHeader.strLineColor)
        End If

        JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).dblX1 = Val(strBuffAppend(0))
        JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).dblY1 = Val(strBuffAppend(1))
        JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).dblX2 = Val(strBuffAppend(2))
        JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).dblY2 = Val(strBuffAppend(3))
        If JwcTempData.SudtHeader.strLineWide = "" Then
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).intLw = Val(JwcTempData.SudtHeader.strDefLineWide)
        Else
            JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).intLw = Val(JwcTempData.SudtHeader.strLineWide)
        End If
        ' Every segment records the latest z tag and the current pl count, which groups the
        ' segments read between two pl lines.
        JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).intZukeiZokusei = Val(JwcTempData.SudtHeader.strZukeiType)
        JwcTempData.SudtSen(UBound(JwcTempData.SudtSen)).intKyokusen = JwcTempData.SudtHeader.intKyokusenNo

    End Sub

End Class
