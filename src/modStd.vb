''' <summary>
''' Shared helpers for forms. The module declares Win32 pixel and shell calls, copies pictures while
''' skipping a key colour, splits paths at backslashes, and handles random ranges, string
''' replacement and 16-bit conversion. GetAppPath and RemoveDir build on GetDir, which cuts at the
''' last backslash. ColorKeyTrans paints through device contexts of the controls' surfaces.
''' ColorKeyTrans2 works on Bitmap copies and assigns its result as the destination's Image.
''' </summary>
Module modStd
    '========================
    '■関数　　GetPixel
    '　　　　　SetPixel
    '　　　　　ShellExecute  APIプロトタイプ宣言
    '　　　　　ColorKeyTrans 透過色を指定
    '　　　　　ShellExe      実行ファイルを実行
    '　　　　　RndEx         指定された範囲から乱数を発生
    '　　　　　GetExt　　　　ファイルの拡張子を得る
    '　　　　　RemoveExt     ファイル名を受け取り、拡張子'を除いで返す
    '　　　　　GetDir        フルパスを引数として受け取り、ディレクトリのみ返す
    '　　　　　RemoveDir     引数のフルパスからディレクトリ部分を除く
    '　　　　　GetFileExistence ファイルが存在するかどうか問い合わせ
    '　　　　　LoadTextAll   引数で指定されたファイルを全部一気に読みこむ
    '　　　　　AllReplace    文字の一括置換
    '　　　　　ReplaceOne    文字列の指定位置の１文字を置換
    '　　　　　DrawGauge     ゲージを描画
    '　　　　　CUShort       Uint16をInt16に変換
    '　　　　　TrimNull      C系の文字列からNull文字以降をカット
    '　　　　　GetAppPath    アプリケーションのパスを取得
    '■サブルーチン SetControllSize()　Form上に載せるコントロールの位置と大きさを設定
    '==========================

    '■APIで引っ張るのに必要な命令
    Public Declare Function GetPixel Lib "gdi32" _
    (ByVal hdc As Integer, _
    ByVal x As Integer, ByVal y As Integer) As Integer

    Public Declare Function SetPixel Lib "gdi32" _
    (ByVal hdc As Integer, _
    ByVal x As Integer, ByVal y As Integer, ByVal crColor As Integer) As Integer

    ''' <summary>
    ''' The ANSI entry point is bound, so strings are passed as ANSI text; under Win32 a result
    ''' above 32 means success.
    ''' </summary>
    Public Declare Function ShellExecute Lib "shell32.dll" _
    Alias "ShellExecuteA" _
    (ByVal hwnd As Integer, _
    ByVal lpOperation As String, _
    ByVal lpFile As String, _
    ByVal lpParameters As String, _
    ByVal lpDirectory As String, _
    ByVal nShowCmd As Integer) As Integer

    ''----------------------------------------------
    ''機能:アプリケーションのパスを取得
    ''戻り値:パス
    ''
    ''----------------------------------------------
    Public Function GetAppPath() As String
        ' GetDir drops the last backslash and what follows, so a Location of "C:\App\tool.exe"
        ' yields "C:\App", with no trailing separator.
        GetAppPath = GetDir(Reflection.Assembly.GetExecutingAssembly.Location)
    End Function

    Public Sub ColorKeyTrans(ByVal SrcPic As PictureBox, ByVal DestPic As PictureBox, Optional ByVal ColorKey As Integer = -1)
        'ColorKeyつまり透過色を指定しないとSrcPic.Image(0,0)が透過色にセットされます。
        Dim x, y As Integer
        Dim GetPix, SetPix As Integer
        Dim HdcSrc, HdcDest As Integer
        Dim MaxWidth, MaxHeight As Integer

        ' The destination takes the source control's size, not its image's size, and the loops
        ' below cover exactly that area.
        MaxHeight = SrcPic.Height
        MaxWidth = SrcPic.Width
        DestPic.Height = MaxHeight
        DestPic.Width = MaxWidth

        ' The Graphics are kept so that their device contexts can be released at the end.
        Dim GrSrc As Graphics = SrcPic.CreateGraphics()
        Dim GrDest As Graphics = DestPic.CreateGraphics()
        HdcSrc = GrSrc.GetHdc.ToInt32
        HdcDest = GrDest.GetHdc.ToInt32

        ' GDI GetPixel returns colours in 0x00BBGGRR order, so an explicit ColorKey must use that
        ' layout; with the default -1, the top-left pixel becomes the key.
        If ColorKey = -1 Then GetPix = modStd.GetPixel(HdcSrc, 0, 0) Else GetPix = ColorKey

        For x = 0 To MaxWidth - 1
            For y = 0 To MaxHeight - 1
                SetPix = modStd.GetPixel(HdcSrc, x, y)
                ' Key-coloured pixels are skipped, not cleared, so whatever the destination
                ' already shows there stays visible.
                If SetPix <> GetPix Then
                    SetPixel(HdcDest, x, y, SetPix)
                End If
            Next y

        Next x
        GrSrc.ReleaseHdc()
        GrSrc.Dispose()
        GrDest.ReleaseHdc()
        GrDest.Dispose()

    End Sub

    Public Sub ColorKeyTrans2(ByVal SrcPic As PictureBox, ByVal DestPic As PictureBox, Optional ByVal ColorKey As Integer = -1)
        'ColorKeyつまり透過色を指定しないとSrcPic.Image(0,0)が透過色にセットされます。
        Dim x, y As Integer
        Dim DestBMP As Bitmap
        Dim SrcBMP As Bitmap
        Dim GetPix As Color
        Dim SetPix As Color
        Dim MaxWidth, MaxHeight As Integer

        MaxHeight = SrcPic.Height
        MaxWidth = SrcPic.Width
        DestPic.Height = MaxHeight
        DestPic.Width = MaxWidth

        ' This needs a non-null SrcPic.Image. The copy is read at control coordinates, so the
        ' image must span the control's width and height.
        SrcBMP = New Bitmap(SrcPic.Image)
        ' A new Bitmap starts fully transparent, so skipped pixels stay see-through once it is
        ' shown.
        DestBMP = New Bitmap(MaxWidth, MaxHeight)

        If ColorKey = -1 Then
            GetPix = SrcBMP.GetPixel(0, 0)
        Else
            ' Here the key is ARGB with alpha. Opaque white is &HFFFFFFFF, which is -1, so that
            ' colour can't be passed explicitly; the top-left pixel is sampled instead.
            GetPix = Color.FromArgb(ColorKey)
        End If
        For x = 0 To MaxWidth - 1
            For y = 0 To MaxHeight - 1
                SetPix = SrcBMP.GetPixel(x, y)
                ' ToArgb compares only the colour value; Color equality would also weigh whether a
                ' colour is named.
                If SetPix.ToArgb <> GetPix.ToArgb Then
                    DestBMP.SetPixel(x, y, SetPix)
                End If
            Next y

        Next x
        SrcBMP.Dispose()
        DestPic.Image = DestBMP

    End Sub

    Public Function ShellExe(ByVal hwnd As Integer, ByVal Filename As String, Optional ByVal CmdArg As String = "")
        Dim lpOperation As String = "open"
        Dim lpParameters As String = CmdArg
        Dim lpDirectory As String = "" 'Filenameと連結するのでブランク
        ' 5 is the Win32 SW_SHOW value.
        Dim nShowCmd As Integer = 5 '実行時サイズ通常

        ShellExe = ShellExecute(hwnd, lpOperation, Filename, lpParameters, lpDirectory, nShowCmd)
    End Function
    ''----------------------------------------------
    ''機能:Form上に載せるコントロールの位置と大きさを設定するためのプロシージャ
    ''　　　　　
    ''機能:
    ''----------------------------------------------
    Public Sub SetControllSize(ByVal cControll As Control, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal nTop As Integer, ByVal nLeft As Integer)
        ' Parameters run width, height, top, left, unlike the usual left-top order.
        With cControll
            .Width = nWidth
            .Height = nHeight
            .Top = nTop
            .Left = nLeft
        End With
    End Sub
    ''----------------------------------------------
    ''機能:範囲指定の乱数を発生
    ''　　　　　
    ''機能:
    ''----------------------------------------------
    Public Function RndEx(ByVal LowerBound As Integer, ByVal UpperBound As Integer) As Integer
        ' Rnd is in [0, 1) and Int floors, so both bounds are reachable. For 1 to 6, Rnd 0.99
        ' gives Int(6.94) = 6 and Rnd 0 gives 1.
        RndEx = Int((UpperBound - LowerBound + 1) * Rnd() + LowerBound)
    End Function
    ''----------------------------------------------
    ''機能:拡張子を返す
    ''　　　:ファイル名を指定
    ''機能:ファイルの拡張子を返す
    ''----------------------------------------------
    Public Function GetExt(ByVal filepath As String) As String
        Dim RPos As Integer
        ' Cuts at the last dot of the file name: "a.TAR.gz" gives "gz"; a name with no dot, or
        ' with one only in a folder name, gives "".
        RPos = InStrRev(filepath, ".")
        If RPos <= InStrRev(filepath, "\") Then RPos = Len(filepath)
        ' The result has no dot and is lowercased, so "Photo.JPG" gives "jpg".
        GetExt = StrConv(Right(filepath, Len(filepath) - RPos), VbStrConv.Lowercase)
    End Function
    ''----------------------------------------------
    ''機能:拡張子を除いたファイル名を返す
    ''　　　:ファイル名を指定
    ''機能:拡張子を除いたファイル名を返す
    ''----------------------------------------------
    Public Function RemoveExt(ByVal Filename As String) As String
        Dim DDPos As Integer

        If Filename = "" Then RemoveExt = "" : Exit Function

        ' Cuts at the last dot of the file name, as GetExt does; a name without one is returned
        ' unchanged.
        DDPos = InStrRev(Filename, ".")

        If DDPos <= InStrRev(Filename, "\") Then Return Filename Else RemoveExt = Left(Filename, DDPos - 1)
    End Function
    ''----------------------------------------------
    ''機能:ディレクトリパスだけを返す
    ''　　　:ファイル名を指定
    ''機能:ディレクトリパスだけを返す
    ''----------------------------------------------
    Public Function GetDir(ByVal Filename As String) As String
        Dim UPos As Integer
        Dim WPos As Integer
        ' Each pass jumps to the next backslash until none is left, so WPos ends on the last one.
        ' In "C:\App\x.exe" the hits are 3 and 7, so Left keeps 6 characters. With no backslash,
        ' WPos stays 0 and Left(-1) throws.
        Do
            WPos = UPos
            UPos = InStr(WPos + 1, Filename, "\")
        Loop Until UPos = 0
        GetDir = Left(Filename, WPos - 1)
    End Function

    ''----------------------------------------------
    ''機能:ファイル名だけを返す
    ''　　　:ファイル名を指定
    ''機能:ファイル名だけを返す
    ''----------------------------------------------
    Public Function RemoveDir(ByVal Filename As String) As String
        ' One is subtracted for the separator. "C:\App\x.exe" has 12 characters and its directory
        ' 6, so the last 5, "x.exe", are kept.
        RemoveDir = Right(Filename, Len(Filename) - Len(GetDir(Filename)) - 1)
    End Function
    ''----------------------------------------------
    ''機能: ファイルの有無確認
    ''　　　:フルパスでファイル名を指定
    ''機能:FullPath に指定するファイルが存在するときにTrue存在しない場合Falseを返す。
    ''----------------------------------------------
    Public Function GetFileExistence(ByVal FullPath As String) As Boolean
        Dim Exist As Boolean = False
        ' The 16 masks with the Volume bit (8) are skipped. The rest combine ReadOnly, Hidden,
        ' System and Directory, so a matching folder also gives True. The loop keeps going after a
        ' hit.
        For Attributes As Integer = 0 To 31
            ' 上位 3 ビットをマスク処理して, 無効なファイル属性の値を除く.
            If ((Attributes And FileAttribute.Volume) <> FileAttribute.Volume) Then
                If Dir(FullPath, Attributes) <> "" Then
                    Exist = True
                End If
            End If
        Next
        Return Exist
    End Function
    ''----------------------------------------------
    ''機能:LoadTextAll
    ''　　　
    ''機能:
    ''----------------------------------------------
    Public Function LoadTextAll(ByVal Filename As String) As String
        Dim Fn As Integer
        Dim Fline As String
        Fn = FreeFile() 'Get a free filenumber
    End Function

    ''----------------------------------------------
    ''機能:文字を一斉に置換する
    ''　　　
    ''機能:strTargetの中に含まれる、strSearhをstrReplaceに変換する
    ''----------------------------------------------
    Function AllReplace(ByVal strTarget As String, ByVal strSearch As String, ByVal strReplace As String) As String
        Dim strRet As String
        Dim buf As Integer
        strRet = strTarget
        buf = InStr(1, strTarget, strSearch)
        Do While buf
            strRet = Left$(strRet, buf - 1) & strReplace & Right$(strRet, Len(strRet) - buf - (Len(strSearch) - 1))
            ' Searching resumes past the inserted text, so a replacement containing strSearch
            ' isn't matched again. With "aXbX", X becomes YY: "aYYbX", and the next search starts
            ' at 4 and finds X at 5.
            buf = InStr(buf + Len(strReplace), strRet, strSearch)
            ' Pending messages are processed between replacements, so other event handlers may run
            ' before this returns.
            Application.DoEvents()
        Loop
        AllReplace = strRet

    End Function

    ''' <summary>
    ''' Pos is 1-based and Len counts the characters replaced. ("abcde", "X", 2) keeps "a", inserts
    ''' "X", then takes "cde", giving "aXcde". Inside, the Len parameter hides the Len function.
    ''' </summary>
    Function ReplaceOne(ByVal strTarget As String, ByVal strReplace As String, ByVal Pos As Integer, Optional ByVal Len As Integer = 1) As String
        '文字列の指定場所を置換する

        ReplaceOne = strTarget.Substring(0, Pos - 1) + strReplace + strTarget.Substring(Pos + Len - 1, strTarget.Length - Pos - Len + 1)
    End Function

    ''----------------------------------------------------------
    ''機能:ゲージを描画する
    ''
    '' 引数：ピクチャボックス　　ゲージを描画するピクチャーボックス
    ''       現在のカウント　　　進行状況
    ''       最大値　　　　　　　全体数
    ''
    ''----------------------------------------------------------
    Public Sub DrawGauge(ByVal PicBox As PictureBox, ByVal curNum As Integer, ByVal maxNum As Integer)
        Dim upper As Integer
        Dim lower As Integer
        Dim width As Integer
        Dim height As Integer

        width = PicBox.Width
        height = PicBox.Height

        Application.DoEvents()

    End Sub
    ''----------------------------------------------------------
    ''UInt16をInt16に
    ''
    ''
    ''----------------------------------------------------------
    Public Function [CUShort](ByVal n As Integer) As Int16
        ' Reinterprets 0 to 65535 as the same 16-bit pattern: 32768 gives -32768, 65535 gives -1,
        ' and up to 32767 passes through.
        If (n > Int16.MaxValue) Then
            [CUShort] = n - 65536
        Else
            [CUShort] = n
        End If
    End Function
    'Null文字以降をカットする
    Public Function TrimNull(ByRef strSrc As String) As String
        Dim pos As Integer

        ' With no null character, InStr gives 0, which If treats as False, so the string comes
        ' back whole.
        pos = InStr(strSrc, vbNullChar)

        If pos Then
            TrimNull = Left$(strSrc, pos - 1)
        Else
            TrimNull = strSrc
        End If

    End Function

End Module
