Imports System.IO
Imports System.Text

''' <summary>
''' Launcher whose only job is to write the embedded VBScript to the temp folder, run it under the
''' Windows Script Host and remove it afterwards.
''' </summary>
Friend Class Main

	''' <summary>
	''' Single-threaded apartment entry point, as Windows Forms expects. No window is created here;
	''' all dialogs come from the script.
	''' </summary>
	<STAThread()> _
	Shared Sub Main(ByVal CmdArgs() As String)

		' Holds the script's location in the user's temp folder, and the same string is used to
		' write, launch and delete it. Because the script runs from temp, its own path cannot
		' locate the settings file. The Source text therefore bakes in Application.StartupPath as
		' exeFolderName, and the script reads setsys.txt from the launcher's folder instead.
		Dim TmpPath As String
		' Handle to the host for the whole run, which can take long. The script polls each
		' Internet Explorer window's Busy flag every 300 ms. When it reuses a window, it re-reads
		' the h2 headings until one differs from the previous page's heading, giving up after 100
		' further polls of 300 ms, about 30 seconds per page.
		Dim Proc As Process
		' Describes the launch: the host executable by absolute path, and one argument string
		' holding the quoted script path followed by the forwarded arguments.
		Dim PSInfo As ProcessStartInfo
		' Receives a leading space before each launcher argument, so it needs no separator
		' handling of its own.
		Dim CmdLine As String
		' Opened once, used for the single Write, and closed before the host starts. The CSV files
		' the script later creates are written by the script's own FileSystemObject, not through
		' this writer.
		Dim SW As StreamWriter
		' Loop variable that takes each launcher argument in turn.
		Dim A As String

		' The whole scraper is VBScript text built from Visual Basic string literals. Every quote
		' is doubled once for Visual Basic, so a VBScript empty string "" appears here as four
		' quotes, and a quote inside a VBScript string needs doubling again.
		Dim Source As String = _
					"" & vbCrLf & _
					"'日刊コンピ指数 取り込み(当日版)" & vbCrLf & _
					"" & vbCrLf & _
					"'131004 ver1.01 HTMLのバージョンによる改行の変更設定" & vbCrLf & _
					"'150821 ver1.02 日刊コンピページの仕様変更に合わせて修正（テーブル名変更）" & vbCrLf & _
					"'151018 ver2.00 新バージョンとしてVBS→EXE版にコンバート" & vbCrLf & _
					"'151030 ver2.01 過去データ取得＆使用期限追加" & vbCrLf & _
					"'151130 ver2.02 指定フォルダOPEN機能追加 指定日付追加" & vbCrLf & _
					"'" & vbCrLf & _
					"Option Explicit" & vbCrLf & _
					"'-----------------------------------------------------------" & vbCrLf & _
					"Const afi_url = ""http://affiliate.example/afi5.html""" & vbCrLf & _
					"Const strb_url = ""http://p.nikkansports.com/goku-uma/member/compi/compi_list.zpl""" & vbCrLf & _
					"'Const strb_url = ""http://p.nikkansports.com/goku-uma/member/compi/compi_list.zpl?year=2013&mode=kako""" & vbCrLf & _
					"'Const strOutFld = ""D:\日刊コンピ指数\DL""" & vbCrLf & _
					"'Const RaceidFileName = ""D:\日刊コンピ指数\raceid.txt""" & vbCrLf & _
					vbCrLf & _
					"''URLDownloadToFile API." & vbCrLf & _
					"'Private Declare Function URLDownloadToFile Lib ""urlmon"" Alias _" & vbCrLf & _
					"'""URLDownloadToFileA"" (ByVal pCaller As Long, ByVal szURL As String, ByVal _" & vbCrLf & _
					"'szFileName As String, ByVal dwReserved As Long, ByVal lpfnCB As Long) As Long" & vbCrLf & _
					"'-----------------------------------------------------------" & vbCrLf & _
					"'Private Declare Sub Sleep Lib ""KERNEL32.dll"" _" & vbCrLf & _
					"'    (ByVal dwMilliseconds As Long)" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"'Web当日コンピ指数を開きTarget用にデータ生成" & vbCrLf & _
					vbCrLf & _
					"'Private Sub cmbStart_Click()" & vbCrLf & _
					vbCrLf & _
					"Dim strOutFld                  " & vbCrLf & _
					"'出力フォルダ  As String " & vbCrLf & _
					"Dim objIe1	'IE用" & vbCrLf & _
					"Dim objIe2     	'IE用" & vbCrLf & _
					"Dim strMkDate  " & vbCrLf & _
					"Dim strKaiC    'コース　開催回、日" & vbCrLf & _
					"Dim strKaiK    'コース　開催回、日" & vbCrLf & _
					"Dim strKaih    'コース　開催回、日" & vbCrLf & _
					"Dim IntFlNo    " & vbCrLf & _
					"Dim strWrt     " & vbCrLf & _
					"Dim strCourse  " & vbCrLf & _
					"Dim strDate    " & vbCrLf & _
					"" & vbCrLf & _
					"Dim strKaiBK   '開催判定用" & vbCrLf & _
					vbCrLf & _
					"Dim rtn1       " & vbCrLf & _
					"Dim rtn2       " & vbCrLf & _
					"Dim rtn3       " & vbCrLf & _
					"" & vbCrLf & _
					"Dim tag1       " & vbCrLf & _
					"Dim tag2       " & vbCrLf & _
					"Dim tag3       " & vbCrLf & _
					vbCrLf & _
					"'Dim rtn1, rtn2, rtn3, tag1, tag2, tag3" & vbCrLf & _
					"Dim VWork1    " & vbCrLf & _
					"Dim VWork2    " & vbCrLf & _
					"Dim VWork3    " & vbCrLf & _
					"Dim lngCnt    '件数カウンタ" & vbCrLf & _
					vbCrLf & _
					"Dim wk_race_no, race_no, raceid, umaban, comp" & vbCrLf & _
					"Dim i, j, n, w" & vbCrLf & _
					"Dim outfilename, outfile, raceidfile" & vbCrLf & _
					vbCrLf & _
					"Dim fs" & vbCrLf & _
					"Dim Cmp_Num(20), Cmp_Rnk(20)" & vbCrLf & _
					"Dim str_Topurl" & vbCrLf & _
					"private strSetFile(3)    '設定ファイルの格納　0：出力先　1：年度URL　2.3：未定" & vbCrLf & _
					vbCrLf & _
					"Dim rtDate                '指定日付用" & vbCrLf & _
					"Dim rtYear                 '指定年" & vbCrLf & _
					"private sDate                 '指定日付Start 　" & vbCrLf & _
					"private eDate                 '指定日付End 　" & vbCrLf & _
					vbCrLf & _
					"   '除外" & vbCrLf & _
					"'   If InStr(1, strb_url, ""mode=kako"") > 0 Then Exit Sub" & vbCrLf & _
					vbCrLf & _
					"If UseChK = True Then" & vbCrLf & _
					"Else" & vbCrLf & _
					" msgBox ""使用期間が過ぎました。新しくDLしてください。""" & vbCrLf & _
					" WScript.Quit (0)" & vbCrLf & _
					"End if" & vbCrLf & _
					vbCrLf & _
					"   " & vbCrLf & _
					"   strKaiK = """"" & vbCrLf & _
					"   strKaiC = """"" & vbCrLf & _
					"   strKaih = """"" & vbCrLf & _
					"   strKaiBK = """"" & vbCrLf & _
					"   str_Topurl = """"" & vbCrLf & _
					"   'strSetFile = """"" & vbCrLf & _
					"   rtYear = """"" & vbCrLf & _
					"   rtDate = """"" & vbCrLf & _
					vbCrLf & _
					"'On Error GoTo errRtn:" & vbCrLf & _
					"'On Error Resume Next" & vbCrLf & _
					"'On Error GoTo handleCancel" & vbCrLf & _
					vbCrLf & _
					"   'Application.EnableCancelKey = xlErrorHandler" & vbCrLf & _
					vbCrLf & _
					"   lngCnt = 0" & vbCrLf & _
					"   MsgBox ""極ウマ・プレミアム・コンピ指数取り込み開始""" & vbCrLf & _
					vbCrLf & _
					"'設定ファイル格納初期化" & vbCrLf & _
					"'strSetFile(3) = nothing" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"   '設定ファイルを読み込む" & vbCrLf & _
					"   If rdSetData = true then" & vbCrLf & _
					"      'MsgBox ""極ウマ・プレミアム・コンピ指数取り込み開始""" & vbCrLf & _
					"      If strSetFile(0) = """" Then" & vbCrLf & _
					"         MsgBox ""出力先が設定されていません。""" & vbCrLf & _
					"         WScript.Quit (0)" & vbCrLf & _
					"      End If" & vbCrLf & _
					"   Else" & vbCrLf & _
					"      MsgBox ""設定ファイルが（setsys.txt）が見つからないか設定されてません。""" & vbCrLf & _
					"      WScript.Quit (0)" & vbCrLf & _
					"   End If" & vbCrLf & _
					vbCrLf & _
					"   '出力ファイル先をセット" & vbCrLf & _
					"   If ChkFolder = True Then" & vbCrLf & _
					"      'MsgBox ""あったお""" & vbCrLf & _
					vbCrLf & _
					"   Else" & vbCrLf & _
					"      'MsgBox ""設定ファイルが（setsys.txt）が見つからないか設定されてません。""" & vbCrLf & _
					"      WScript.Quit (0)" & vbCrLf & _
					"   End If" & vbCrLf & _
					vbCrLf & _
					"   'TOPURLを取得" & vbCrLf & _
					"   If Trim(strSetFile(1)) <> """" Then" & vbCrLf & _
					"      If InStr(1, Trim(strSetFile(1)), ""mode=kako"") > 0 Then" & vbCrLf & _
					"         str_Topurl = Trim(strSetFile(1))" & vbCrLf & _
					"         '指定年度を取得" & vbCrLf & _
					"         rtYear = mid(str_Topurl, InStr(1, Trim(strSetFile(1)), ""year="") + 5, 4)" & vbCrLf & _
					"'msgbox rtYear" & vbCrLf & _
					"         '指定日付を設定" & vbCrLf & _
					"         rtDate = InputBox(rtYear & ""年の過去データを取り込みます。"" & vbCrLf & _" & vbCrLf & _
					"                  ""取り込み期間を入力してください。"" & vbCrLf & _" & vbCrLf & _
					"                  ""（例：1010-1110）"" & vbCrLf & _" & vbCrLf & _
					"                  ""指定年全期間を取り込む場合は「何も入力せず」OKボタンを押してください"", ""期間指定"" & rtYear)" & vbCrLf & _
					vbCrLf & _
					"'WScript.Quit (0)" & vbCrLf & _
					"         'キャンセル" & vbCrLf & _
					"         If IsEmpty(rtDate) = True Then WScript.Quit (0)" & vbCrLf & _
					vbCrLf & _
					"         '指定日付を格納" & vbCrLf & _
					"         If SetKikan(rtYear,rtDate) = -1 Then" & vbCrLf & _
					"           MsgBox ""入力された期間が間違ってます。""" & vbCrLf & _
					"           WScript.Quit (0)" & vbCrLf & _
					"         Else" & vbCrLf & _
					vbCrLf & _
					"         End If" & vbCrLf & _
					"      Else" & vbCrLf & _
					"         str_Topurl = strb_url" & vbCrLf & _
					"      End If" & vbCrLf & _
					"   Else" & vbCrLf & _
					"      str_Topurl = strb_url" & vbCrLf & _
					"   End If" & vbCrLf & _
					vbCrLf & _
					"'MsgBox str_Topurl" & vbCrLf & _
					"'af in" & vbCrLf & _
					"dim rtnafi" & vbCrLf & _
					"    rtnafi = afiOpen()" & vbCrLf & _
					vbCrLf & _
					"   rtn1 = URL_OPEN(objIe1, str_Topurl, strKaiBK)" & vbCrLf & _
					"   For Each tag1 In objIe1.document.Links" & vbCrLf & _
					"'if lngCnt > 10 then exit for" & vbCrLf & _
					"      strWrt = """"" & vbCrLf & _
					"' MsgBox tag1.href" & vbCrLf & _
					"      If InStr(1, tag1.href, ""course_id"") > 0 Then" & vbCrLf & _
					"         VWork1 = Split(tag1.href, ""?"")" & vbCrLf & _
					"         VWork2 = Split(VWork1(1), ""&"")" & vbCrLf & _
					"         strCourse = VWork2(0)" & vbCrLf & _
					"         strDate = VWork2(1)" & vbCrLf & _
					"         strCourse = Replace(strCourse, ""course_id=0"", """", 1, -1, 1)" & vbCrLf & _
					"         strDate = Replace(strDate, ""date="", """", 1, -1, 1)" & vbCrLf & _
					vbCrLf & _
					"'MsgBox ""moge2""" & vbCrLf & _
					vbCrLf & _
					"         strMkDate = Left(strDate, 4) & ""/"" & Mid(strDate, 5, 2) & ""/"" & Right(strDate, 2)" & vbCrLf & _
					"'1704戻す" & vbCrLf & _
					"'If UseChK(strMkDate) = True Then" & vbCrLf & _
					"'Else" & vbCrLf & _
					"' msgBox ""使用期間が過ぎました。新しくDLしてください。""" & vbCrLf & _
					"' WScript.Quit (0)" & vbCrLf & _
					"'End if" & vbCrLf & _
					vbCrLf & _
					"         If IsDate(strMkDate) = True Then" & vbCrLf & _
					"	    'VS用のFormat関数の変更	" & vbCrLf & _
					"            'strMkDate = Format(strMkDate, ""Long Date"")" & vbCrLf & _
					"            strMkDate = FormatDateTime(strMkDate, vbLongDate)" & vbCrLf & _
					"'MsgBox strMkDate" & vbCrLf & _
					"         Else" & vbCrLf & _
					"            MsgBox ""日付データエラー""" & vbCrLf & _
					"            'Exit Sub" & vbCrLf & _
					"	    WScript.Quit" & vbCrLf & _
					"         End If" & vbCrLf & _
					"         '日付とコース設定" & vbCrLf & _
					"   '         strMkDate = Format(strdate, ""yyyy年mm月dd日"")" & vbCrLf & _
					"         '取得データの整合性のためコース確認FLG" & vbCrLf & _
					"         Select Case strCourse" & vbCrLf & _
					vbCrLf & _
					"            Case ""01""" & vbCrLf & _
					"               strKaiC = ""札幌""" & vbCrLf & _
					"            Case ""02""" & vbCrLf & _
					"               strKaiC = ""函館""" & vbCrLf & _
					"            Case ""03""" & vbCrLf & _
					"               strKaiC = ""福島""" & vbCrLf & _
					"            Case ""04""" & vbCrLf & _
					"               strKaiC = ""新潟""" & vbCrLf & _
					"            Case ""05""" & vbCrLf & _
					"               strKaiC = ""東京""" & vbCrLf & _
					"            Case ""06""" & vbCrLf & _
					"               strKaiC = ""中山""" & vbCrLf & _
					"            Case ""07""" & vbCrLf & _
					"               strKaiC = ""中京""" & vbCrLf & _
					"            Case ""08""" & vbCrLf & _
					"               strKaiC = ""京都""" & vbCrLf & _
					"            Case ""09""" & vbCrLf & _
					"               strKaiC = ""阪神""" & vbCrLf & _
					"            Case ""10""" & vbCrLf & _
					"               strKaiC = ""小倉""" & vbCrLf & _
					"            Case Else" & vbCrLf & _
					"               MsgBox ""開催コースが不明です""" & vbCrLf & _
					vbCrLf & _
					"         End Select" & vbCrLf & _
					vbCrLf & _
					"         '週末データのみの場合（過去データ判定回避）" & vbCrLf & _
					"         If rtDate = """" and rtYear = """" Then" & vbCrLf & _
					"           eDate = Left(strDate, 4) & ""/12/31""" & vbCrLf & _
					"           sDate = Left(strDate, 4) & ""/01/01"" " & vbCrLf & _
					"         End If" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"'Debug.Print DateDiff(""d"", strMkDate, ""2012年12月16日"")" & vbCrLf & _
					"'期間指定にて追加" & vbCrLf & _
					"'msgbox strMkDate & ""#"" & sDate  & ""#"" & eDate" & vbCrLf & _
					"'msgbox DateDiff(""d"", strMkDate, eDate)" & vbCrLf & _
					"'msgbox DateDiff(""d"", strMkDate, sDate)" & vbCrLf & _
					"If DateDiff(""d"", strMkDate, eDate) >= 0 Then" & vbCrLf & _
					"If DateDiff(""d"", strMkDate, sDate) <= 0 Then" & vbCrLf & _
					vbCrLf & _
					"            'コンピTOP画面から取得できるURLを取得" & vbCrLf & _
					"            'rtn2 = URL_OPEN(objIe2, tag1.href)" & vbCrLf & _
					"            If URL_OPEN(objIe2, tag1.href, strKaiBK) = True Then" & vbCrLf & _
					"               " & vbCrLf & _
					"            Else" & vbCrLf & _
					"   '            MsgBox ""TOP""" & vbCrLf & _
					"            End If" & vbCrLf & _
					"   " & vbCrLf & _
					"            '日付コースから開催日程を取得しファイルを作成" & vbCrLf & _
					"            outfilename = """"" & vbCrLf & _
					"            For Each tag2 In objIe2.document.getElementsByTagName(""h2"")" & vbCrLf & _
					"            '速度が落ちた時の判定追加" & vbCrLf & _
					"               ' Debug.Print tag2.innerText, strMkDate" & vbCrLf & _
					"               If InStr(1, tag2.innerText, strMkDate) > 0 Then" & vbCrLf & _
					"      '        If InStr(1, tag2.innerText, strMkDate) > 0 And _" & vbCrLf & _
					"      '          InStr(1, tag2.innerText, strKaiC) > 0 Then" & vbCrLf & _
					"               'ファイル出力を画面確認からに変更" & vbCrLf & _
					"                  'データの整合性チェック用" & vbCrLf & _
					"                  strKaiBK = tag2.innerText" & vbCrLf & _
					"                  '出力ファイルの開催回、日の取得" & vbCrLf & _
					"                  Dim inta " & vbCrLf & _
					"                  inta = InStr(tag2.innerText, ""－"")" & vbCrLf & _
					"      '            wk_Kaisai" & vbCrLf & _
					"                  VWork3 = Split(tag2.innerText, ""回"")" & vbCrLf & _
					"                  'VS Format関数がないので変更" & vbCrLf & _
					"		  strKaiK = Mid(VWork3(0), inta + 1)" & vbCrLf & _
					"'MsgBox strKaiK" & vbCrLf & _
					"		  strKaiK = Replace(Space(2 - Len(strKaiK)) & strKaiK, Space(1), 0)" & vbCrLf & _
					"'MsgBox strKaiK" & vbCrLf & _
					"                  strKaih = Replace(Mid(VWork3(1), 3), ""日目"", """")" & vbCrLf & _
					"'MsgBox strKaih" & vbCrLf & _
					"		  strKaih = Replace(Space(2 - Len(strKaih)) & strKaih, Space(1), 0)" & vbCrLf & _
					"'MsgBox strKaih" & vbCrLf & _
					"                  'strKaiK = Format(Mid(VWork3(0), inta + 1), ""00"")" & vbCrLf & _
					"                  'strKaih = Format(Replace(Mid(VWork3(1), 3), ""日目"", """"), ""00"")" & vbCrLf & _
					"                  " & vbCrLf & _
					"                  outfilename = strSetFile(0) & ""\"" & strDate & strCourse & strKaiK & strKaih & "".csv""" & vbCrLf & _
					"                  'outfilename = strOutFld & ""\"" & strDate & strCourse & strKaiK & strKaih & "".csv""" & vbCrLf & _
					"'MsgBox outfilename" & vbCrLf & _
					"		  Set fs  = CreateObject(""Scripting.FileSystemObject"")" & vbCrLf & _
					"                  'IntFlNo = FreeFile" & vbCrLf & _
					"                  'Open outfilename For Output As #IntFlNo" & vbCrLf & _
					"    		  Set outfile = fs.CreateTextFile(outfilename, True)" & vbCrLf & _
					"'MsgBox ""でけた""" & vbCrLf & _
					"               Else" & vbCrLf & _
					"                  MsgBox ""moge""" & vbCrLf & _
					"                  Dim zi" & vbCrLf & _
					"                  zi = zi" & vbCrLf & _
					"               End If" & vbCrLf & _
					"            Next" & vbCrLf & _
					"   " & vbCrLf & _
					"	''日付矛盾の場合" & vbCrLf & _
					"	If DateDiff(""d"",strMkDate,FormatDateTime(Now, 1)) > -3 And outfilename <> """" Then" & vbCrLf & _
					vbCrLf & _
					"            ' rtn2 = URL_OPEN(objIe2, tag1.href)" & vbCrLf & _
					"            For Each tag2 In objIe2.document.getElementsByTagName(""TABLE"")" & vbCrLf & _
					"                ''20150821 仕様変更により 修正（classNameが変わった）" & vbCrLf & _
					"'               If tag2.className = ""compiTable"" Then" & vbCrLf & _
					"               If tag2.className = ""compiTable umabanTable"" Then" & vbCrLf & _
					"                  n = 0" & vbCrLf & _
					"                  For Each tag3 In tag2.getElementsByTagName(""TD"")" & vbCrLf & _
					"                     If InStr(1, tag3.innerText, ""R"") > 0 Then" & vbCrLf & _
					"                        If n > 0 Then" & vbCrLf & _
					"   '                        outfile.Write strDate & strCourse & strKaiK & strKaih & race_no" & vbCrLf & _
					"                           strWrt = strDate & strCourse & strKaiK & strKaih & race_no" & vbCrLf & _
					"   " & vbCrLf & _
					"                           'Debug.Print strDate & strCourse & strKaiK & strKaih & race_no" & vbCrLf & _
					"   " & vbCrLf & _
					"                           For i = 1 To 17" & vbCrLf & _
					"                              If Cmp_Num(i) = ""00"" And Cmp_Rnk(i) = ""99"" Then" & vbCrLf & _
					"   '                              outfile.Write "","" & "",""" & vbCrLf & _
					"                                 strWrt = strWrt & "","" & "",""" & vbCrLf & _
					"                              Else" & vbCrLf & _
					"   '                              outfile.Write "","" & Cmp_Num(i) & "","" & Cmp_Rnk(i)" & vbCrLf & _
					"                                 strWrt = strWrt & "","" & Cmp_Num(i) & "","" & Cmp_Rnk(i)" & vbCrLf & _
					"                              End If" & vbCrLf & _
					"                              '" & vbCrLf & _
					"                              'Debug.Print Cmp_Num(i) & "","" & Cmp_Rnk(i)" & vbCrLf & _
					"                           Next" & vbCrLf & _
					"   " & vbCrLf & _
					"                           If Cmp_Num(18) = ""00"" And Cmp_Rnk(18) = ""99"" Then" & vbCrLf & _
					"   '                          outfile.Write "","" & "","" & vbCrLf" & vbCrLf & _
					"                             strWrt = strWrt & "","" & "","" & vbCrLf" & vbCrLf & _
					"                           Else" & vbCrLf & _
					"   '                          outfile.Write "","" & Cmp_Num(18) & "","" & Cmp_Rnk(18) & vbCrLf" & vbCrLf & _
					"                             strWrt = strWrt & "","" & Cmp_Num(18) & "","" & Cmp_Rnk(18) & vbCrLf" & vbCrLf & _
					"   				" & vbCrLf & _
					"                           End If" & vbCrLf & _
					"                           'Debug.Print Cmp_Num(i) & "","" & Cmp_Rnk(i)" & vbCrLf & _
					"   			    outfile.Write strWrt" & vbCrLf & _
					"                           'Print #IntFlNo, strWrt;" & vbCrLf & _
					"   '                        Debug.Print strWrt" & vbCrLf & _
					"                           " & vbCrLf & _
					"			    strWrt = """"" & vbCrLf & _
					"                           '出力Endに改行コードをつけてない場合は「；」無しでつけることも可" & vbCrLf & _
					"               '            Print #IntFlNo, strWrt" & vbCrLf & _
					"                        End If" & vbCrLf & _
					"   " & vbCrLf & _
					"                        wk_race_no = tag3.Children(0).innerText" & vbCrLf & _
					"                        VWork1 = Split(wk_race_no, ""R"")" & vbCrLf & _
					"                        VWork2 = ""00"" & VWork1(0)" & vbCrLf & _
					"                        race_no = Right(VWork2, 2)" & vbCrLf & _
					"                        n = 0" & vbCrLf & _
					"   " & vbCrLf & _
					"                        For i = 1 To 18" & vbCrLf & _
					"                           Cmp_Num(i) = ""00""" & vbCrLf & _
					"                           Cmp_Rnk(i) = ""99""" & vbCrLf & _
					"                        Next" & vbCrLf & _
					"                     Else" & vbCrLf & _
					"                        If InStr(1, tag3.innerText, ""馬番"") = 0 Then" & vbCrLf & _
					"                            If InStr(1, tag3.innerText, ""　"") > 0 Then" & vbCrLf & _
					"                            Else" & vbCrLf & _
					"                                'OSバージョンにより HTML大文字小文字にて変更" & vbCrLf & _
					"                                If InStr(tag3.innerHTML, ""<BR>"") <> 0 Then" & vbCrLf & _
					"                                    VWork1 = Split(tag3.innerHTML, ""<BR>"")" & vbCrLf & _
					"                                ElseIf InStr(tag3.innerHTML, ""<br>"") <> 0 Then" & vbCrLf & _
					"                                    VWork1 = Split(tag3.innerHTML, ""<br>"")" & vbCrLf & _
					"                                Else" & vbCrLf & _
					"'                                    MsgBox ""HTMLバージョンで文字列が変わっています。""" & vbCrLf & _
					"                                End If" & vbCrLf & _
					"                           '                         VWork1 = Split(tag3.innerHTML, ""<br>"")" & vbCrLf & _
					"                              n = n + 1" & vbCrLf & _
					"                              umaban = VWork1(0)" & vbCrLf & _
					"                              comp = VWork1(1)" & vbCrLf & _
					"                              Cmp_Num(umaban) = comp" & vbCrLf & _
					"                              Cmp_Rnk(umaban) = n" & vbCrLf & _
					"                           End If" & vbCrLf & _
					"                        End If" & vbCrLf & _
					"                     End If" & vbCrLf & _
					"                  Next" & vbCrLf & _
					"               End If" & vbCrLf & _
					"            Next" & vbCrLf & _
					vbCrLf & _
					"	End If" & vbCrLf & _
					"'nowより3日猶予" & vbCrLf & _
					"'msgbox DateDiff(""d"",strMkDate,FormatDateTime(Now, 1))" & vbCrLf & _
					"	If DateDiff(""d"",strMkDate,FormatDateTime(Now, 1)) > -3 And outfilename <> """" Then" & vbCrLf & _
					"            If n > 0 Then" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"   '            outfile.Write strDate & strCourse & strKaiK & strKaih & race_no" & vbCrLf & _
					"               strWrt = strDate & strCourse & strKaiK & strKaih & race_no" & vbCrLf & _
					"               For i = 1 To 17" & vbCrLf & _
					"                  If Cmp_Num(i) = ""00"" And Cmp_Rnk(i) = ""99"" Then" & vbCrLf & _
					"   '                   outfile.Write "","" & "",""" & vbCrLf & _
					"                      strWrt = strWrt & "","" & "",""" & vbCrLf & _
					"                  Else" & vbCrLf & _
					"   '                   outfile.Write "","" & Cmp_Num(i) & "","" & Cmp_Rnk(i)" & vbCrLf & _
					"                      strWrt = strWrt & "","" & Cmp_Num(i) & "","" & Cmp_Rnk(i)" & vbCrLf & _
					"   " & vbCrLf & _
					"                  End If" & vbCrLf & _
					"               Next" & vbCrLf & _
					"   " & vbCrLf & _
					"               If Cmp_Num(18) = ""00"" And Cmp_Rnk(18) = ""99"" Then" & vbCrLf & _
					"   '               outfile.Write "","" & "","" & vbCrLf" & vbCrLf & _
					"                  strWrt = strWrt & "","" & "","" & vbCrLf" & vbCrLf & _
					"               Else" & vbCrLf & _
					"   '               outfile.WriteLine "","" & Cmp_Num(18) & "","" & Cmp_Rnk(18) & vbCrLf" & vbCrLf & _
					"                  strWrt = strWrt & "","" & Cmp_Num(18) & "","" & Cmp_Rnk(18) & vbCrLf" & vbCrLf & _
					"               End If" & vbCrLf & _
					"   	       outfile.Write strWrt" & vbCrLf & _
					"               'Print #IntFlNo, strWrt;" & vbCrLf & _
					"               lngCnt = lngCnt + 1" & vbCrLf & _
					"   '            Debug.Print strWrt" & vbCrLf & _
					"               strWrt = """"" & vbCrLf & _
					"               '出力Endに改行コードをつけてない場合は「；」無しでつけることも可" & vbCrLf & _
					"   '            Print #IntFlNo, strWrt" & vbCrLf & _
					"            End If" & vbCrLf & _
					"'        else" & vbCrLf & _
					"'msgbox ""moge"" " & vbCrLf & _
					"	End If" & vbCrLf & _
					vbCrLf & _
					"'outfile.close" & vbCrLf & _
					"'Close #IntFlNo" & vbCrLf & _
					"'期間指定用のEnd" & vbCrLf & _
					"End If" & vbCrLf & _
					"End If" & vbCrLf & _
					"'期間指定用のEnd" & vbCrLf & _
					"      End If" & vbCrLf & _
					vbCrLf & _
					"      'テスト用ブレイク" & vbCrLf & _
					"      'outfile.close   " & vbCrLf & _
					"      'Close #IntFlNo" & vbCrLf & _
					"   Next" & vbCrLf & _
					"'MsgBox ""極ウマ・プレミアム・コンピ指数取込み完了"" & vbCrLf & lngCnt & ""件出力しました。""" & vbCrLf & _
					vbCrLf & _
					"'rtn3 = MsgBox(""極ウマ・プレミアム・コンピ指数取込み完了"" & vbCrLf & lngCnt & _" & vbCrLf & _
					"'               ""件出力しました。"", vbOKOnly + vbSystemModal)" & vbCrLf & _
					vbCrLf & _
					"'151130 取得後指定フォルダOPEN追加" & vbCrLf & _
					"If lngCnt > 0 then" & vbCrLf & _
					"  rtn3 = MsgBox(""極ウマ・プレミアム・コンピ指数取込み完了"" & vbCrLf & lngCnt & _" & vbCrLf & _
					"	""件出力しました。指定フォルダを開きますか？"", vbYesNo + vbSystemModal)" & vbCrLf & _
					vbCrLf & _
					"  If rtn3 = vbYes Then" & vbCrLf & _
					"    dim objWS1" & vbCrLf & _
					"    Set objWS1 = WScript.CreateObject(""Shell.Application"")" & vbCrLf & _
					"    '指定フォルダを開きます" & vbCrLf & _
					"    objWS1.Explore strSetFile(0)" & vbCrLf & _
					"    Set objWS1 = Nothing" & vbCrLf & _
					"  End If" & vbCrLf & _
					"Else" & vbCrLf & _
					"  rtn3 = MsgBox(""極ウマ・プレミアム・コンピ指数取込み完了"" & vbCrLf & lngCnt & _" & vbCrLf & _
					"               ""件出力しました。"", vbOKOnly + vbSystemModal)" & vbCrLf & _
					"End If               " & vbCrLf & _
					"'handleCancel:" & vbCrLf & _
					"'If Err = 18 Then" & vbCrLf & _
					"'   rtn3 = MsgBox(""取込みキャンセル"" & vbCrLf & lngCnt & _" & vbCrLf & _
					"'               ""件出力しました。"", vbOKOnly + vbSystemModal)" & vbCrLf & _
					"'End If" & vbCrLf & _
					vbCrLf & _
					"'errRtn:" & vbCrLf & _
					"If lngCnt > 0 then" & vbCrLf & _
					"   outfile.close" & vbCrLf & _
					"End If" & vbCrLf & _
					"'Close #IntFlNo" & vbCrLf & _
					"'②IEを終了します" & vbCrLf & _
					"'objIE.Quit" & vbCrLf & _
					vbCrLf & _
					"If Not objIe1 Is Nothing Then" & vbCrLf & _
					"   'objIE1.Quit" & vbCrLf & _
					"   Set objIe1 = Nothing" & vbCrLf & _
					"'   objIe1.Close" & vbCrLf & _
					"End If" & vbCrLf & _
					"If lngCnt > 0 then" & vbCrLf & _
					"   If Not objIe2 Is Nothing Then" & vbCrLf & _
					"      'objIE2.Quit" & vbCrLf & _
					"      Set objIe2 = Nothing" & vbCrLf & _
					"  '   objIe2.Close" & vbCrLf & _
					"   End If" & vbCrLf & _
					"End If" & vbCrLf & _
					"'MsgBox ""いえーい""" & vbCrLf & _
					"WScript.Quit (0)" & vbCrLf & _
					"'-----------------------------------------------------------" & vbCrLf & _
					"'End Sub" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"'設定データを読み込む" & vbCrLf & _
					vbCrLf & _
					"Function rdSetData()" & vbCrLf & _
					" Dim objFileSys" & vbCrLf & _
					" Dim strScriptPath" & vbCrLf & _
					" Dim strOpenFile" & vbCrLf & _
					" Dim objTextStream" & vbCrLf & _
					" Dim strText" & vbCrLf & _
					" Dim i" & vbCrLf & _
					vbCrLf & _
					"rdSetData = false" & vbCrLf & _
					vbCrLf & _
					" Set objFileSys = CreateObject(""Scripting.FileSystemObject"")" & vbCrLf & _
					vbCrLf & _
					" strScriptPath = objFileSys.GetAbsolutePathName(exeFolderName)" & vbCrLf & _
					"'msgbox strPath" & vbCrLf & _
					" 'EXE化すると相対パスが取れなくなるので上記GetAbso-関数に変更" & vbCrLf & _
					" 'strScriptPath = Replace(WScript.ScriptFullName,WScript.ScriptName,"""")" & vbCrLf & _
					" strOpenFile = objFileSys.BuildPath(strScriptPath,""setsys.txt"")" & vbCrLf & _
					"'msgbox strScriptPath" & vbCrLf & _
					" If objFileSys.FileExists(strOpenFile) = True Then" & vbCrLf & _
					"    Set objTextStream = objFileSys.OpenTextFile(strOpenFile, 1)" & vbCrLf & _
					"    i = 0" & vbCrLf & _
					"    Do Until objTextStream.AtEndOfLine = True" & vbCrLf & _
					"      If i > 3 Then Exit do " & vbCrLf & _
					"      strText = objTextStream.ReadLine" & vbCrLf & _
					"      strSetFile(i) = strText" & vbCrLf & _
					"      'WScript.echo strText" & vbCrLf & _
					"      'msgbox strSetFile(i)" & vbCrLf & _
					"      i = i + 1" & vbCrLf & _
					"    Loop" & vbCrLf & _
					"    rdSetData = True" & vbCrLf & _
					"    objTextStream.Close" & vbCrLf & _
					"    Set objTextStream = Nothing" & vbCrLf & _
					"  Else" & vbCrLf & _
					vbCrLf & _
					"  End If" & vbCrLf & _
					vbCrLf & _
					" Set objFileSys = Nothing" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"End Function" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"'設定先にフォルダがあるかどうかのチェック" & vbCrLf & _
					"Function ChkFolder()" & vbCrLf & _
					vbCrLf & _
					"Dim objFileSys" & vbCrLf & _
					"Dim strScriptPath" & vbCrLf & _
					"Dim strDeleteFrom" & vbCrLf & _
					vbCrLf & _
					" ChkFolder = False" & vbCrLf & _
					vbCrLf & _
					" Set objFileSys = CreateObject(""Scripting.FileSystemObject"")" & vbCrLf & _
					" 'strScriptPath = Replace(WScript.ScriptFullName,WScript.ScriptName,"""")" & vbCrLf & _
					" 'strDeleteFrom = objFileSys.BuildPath(strScriptPath, ""backup\dat1221"")" & vbCrLf & _
					vbCrLf & _
					" If objFileSys.FolderExists(strSetFile(0)) = True Then" & vbCrLf & _
					"    'objFileSys.DeleteFolder strDeleteFrom, True" & vbCrLf & _
					"    'WScript.echo ""[BackUp] から [dat1221] を削除しました。""" & vbCrLf & _
					" 'msgbox strSetFile(0) & ""moge""" & vbCrLf & _
					"   ChkFolder = True" & vbCrLf & _
					" Else" & vbCrLf & _
					"    WScript.echo ""出力先フォルダ"" & strSetFile(i) & ""がありません。""" & vbCrLf & _
					"    Exit Function" & vbCrLf & _
					" End If" & vbCrLf & _
					vbCrLf & _
					" Set objFileSys = Nothing" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"   'ChkFolder = True" & vbCrLf & _
					vbCrLf & _
					"End Function" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"Function FmtStrSpace()" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"End Function" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"'フォルダ選択" & vbCrLf & _
					"Function GetFolder(valMyRoot)" & vbCrLf & _
					"Dim Shell" & vbCrLf & _
					"Dim myPath" & vbCrLf & _
					"  " & vbCrLf & _
					"   GetFolder = False" & vbCrLf & _
					vbCrLf & _
					"   Set Shell = CreateObject(""Shell.Application"")" & vbCrLf & _
					"   Set myPath = Shell.BrowseForFolder(&O0, ""フォルダを選んでください"", &H1 + &H10, valMyRoot)" & vbCrLf & _
					"   " & vbCrLf & _
					"'   Set myPath = Shell.BrowseForFolder(0, ""フォルダを選んでください"", &H1, &H10)" & vbCrLf & _
					vbCrLf & _
					"   If Not myPath Is Nothing Then" & vbCrLf & _
					"   " & vbCrLf & _
					"      MsgBox myPath.Items.Item.Path & ""に設定されました。""" & vbCrLf & _
					"      Range(""B2"") = myPath.Items.Item.Path" & vbCrLf & _
					"   End If" & vbCrLf & _
					"   Set Shell = Nothing" & vbCrLf & _
					"   Set myPath = Nothing" & vbCrLf & _
					vbCrLf & _
					"   GetFolder = True" & vbCrLf & _
					vbCrLf & _
					"End Function" & vbCrLf & _
					vbCrLf & _
					"'*************************" & vbCrLf & _
					"'取り込み指定期間をセット" & vbCrLf & _
					"'*************************" & vbCrLf & _
					"Function SetKikan(srYear,srDate)" & vbCrLf & _
					"Dim intD" & vbCrLf & _
					"Dim VWork4" & vbCrLf & _
					"  SetKikan = -1" & vbCrLf & _
					vbCrLf & _
					"  If Trim(srDate) = """" Then" & vbCrLf & _
					"      sDate = srYear & ""/01/01""    " & vbCrLf & _
					"      eDate = srYear & ""/12/31""    " & vbCrLf & _
					"      SetKikan = 0" & vbCrLf & _
					"      Exit Function" & vbCrLf & _
					"  End if" & vbCrLf & _
					vbCrLf & _
					"'msgbox srYear & srDate" & vbCrLf & _
					vbCrLf & _
					"  If InStr(1, Trim(srDate), ""-"") > 0 Then" & vbCrLf & _
					"    VWork4 = Split(srDate, ""-"")" & vbCrLf & _
					"  Else" & vbCrLf & _
					"    If Trim(srDate) = """" Then" & vbCrLf & _
					vbCrLf & _
					"    Else" & vbCrLf & _
					"      Exit Function" & vbCrLf & _
					"    End If" & vbCrLf & _
					"  End If" & vbCrLf & _
					vbCrLf & _
					"'  intD = mid(srDate, InStr(1, Trim(strSetFile(1)), ""-"") + 5, 4)" & vbCrLf & _
					vbCrLf & _
					"  If Len(VWork4(0)) = 4 Then" & vbCrLf & _
					"      sDate = srYear & ""/"" & left(VWork4(0), 2) & ""/"" & Right(VWork4(0), 2)" & vbCrLf & _
					"  Else" & vbCrLf & _
					"'      sDate = srYear & ""/01/01""    " & vbCrLf & _
					"  End if" & vbCrLf & _
					vbCrLf & _
					"  If Len(VWork4(1)) = 4 Then" & vbCrLf & _
					"      eDate = srYear & ""/"" & left(VWork4(1), 2) & ""/"" & Right(VWork4(1), 2)" & vbCrLf & _
					"  Else" & vbCrLf & _
					"'      eDate = srYear & ""/12/31""    " & vbCrLf & _
					"  End if" & vbCrLf & _
					vbCrLf & _
					"  If IsDate(sDate) = True Then" & vbCrLf & _
					"    If IsDate(eDate) = True Then" & vbCrLf & _
					"      If DateDiff(""d"", sDate, eDate) >= 0 Then" & vbCrLf & _
					"'msgbox DateDiff(""d"", sDate, eDate)" & vbCrLf & _
					"'msgbox sDate & "","" & eDate" & vbCrLf & _
					"        SetKikan = 0" & vbCrLf & _
					"      End If" & vbCrLf & _
					"    End If" & vbCrLf & _
					"  End If" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"End Function" & vbCrLf & _
					vbCrLf & _
					"'***************************************" & vbCrLf & _
					"'指定アフィページを開いてオブジェクトを返す" & vbCrLf & _
					"'***************************************" & vbCrLf & _
					"Function afiOpen()" & vbCrLf & _
					vbCrLf & _
					"   Dim tag5" & vbCrLf & _
					"   Dim objaf" & vbCrLf & _
					vbCrLf & _
					"   Set objaf = CreateObject(""InternetExplorer.Application"")" & vbCrLf & _
					vbCrLf & _
					"   'IEを指定URLで起動" & vbCrLf & _
					"   With objaf" & vbCrLf & _
					"'afi1" & vbCrLf & _
					"'     .Width = 1024" & vbCrLf & _
					"'     .Height = 180" & vbCrLf & _
					"'afi2" & vbCrLf & _
					"'     .Width = 400" & vbCrLf & _
					"'     .Height = 370" & vbCrLf & _
					"'afi5" & vbCrLf & _
					"     .Width = 900" & vbCrLf & _
					"'ama追加により高さ修正" & vbCrLf & _
					"'     .Height = 390" & vbCrLf & _
					"     .Height = 420" & vbCrLf & _
					vbCrLf & _
					"     .MenuBar = False" & vbCrLf & _
					"     .ToolBar = False" & vbCrLf & _
					"     .StatusBar = False" & vbCrLf & _
					"     .AddressBar = False" & vbCrLf & _
					"'.LocationBar = False" & vbCrLf & _
					"'     .name = """"" & vbCrLf & _
					"'     .LocationName = False" & vbCrLf & _
					"'     .LocationURL = False" & vbCrLf & _
					"     .Resizable = False" & vbCrLf & _
					"'     .StatusText = ""aaaaaaaa""" & vbCrLf & _
					"'.TheaterMode = False" & vbCrLf & _
					"'.Silent = False" & vbCrLf & _
					"'.TopLevelContainer = False" & vbCrLf & _
					"     .Navigate afi_url" & vbCrLf & _
					"     .Visible = True" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"   End with " & vbCrLf & _
					"   ' ダウンロード待ち" & vbCrLf & _
					"   Do While objaf.Busy" & vbCrLf & _
					"      WScript.Sleep 300" & vbCrLf & _
					"      'DoEvents" & vbCrLf & _
					"   Loop" & vbCrLf & _
					vbCrLf & _
					"End Function" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"'指定WEBページを開いてオブジェクトを返す" & vbCrLf & _
					"Function URL_OPEN(ie, url, strKaiBK)" & vbCrLf & _
					"   " & vbCrLf & _
					"   Dim tag4" & vbCrLf & _
					"   Dim lngTime    '読み込み待ちカウンタ" & vbCrLf & _
					vbCrLf & _
					"   URL_OPEN = False" & vbCrLf & _
					"   " & vbCrLf & _
					"   If strKaiBK = """" Then" & vbCrLf & _
					"      Set ie = CreateObject(""InternetExplorer.Application"")" & vbCrLf & _
					"   Else" & vbCrLf & _
					"      '起動済みIEを使用" & vbCrLf & _
					"   End If" & vbCrLf & _
					"   " & vbCrLf & _
					"   'IEを指定URLで起動" & vbCrLf & _
					"   ie.Visible = True" & vbCrLf & _
					"   ie.Navigate url" & vbCrLf & _
					"   " & vbCrLf & _
					"   ' ダウンロード待ち" & vbCrLf & _
					"   Do While ie.Busy" & vbCrLf & _
					"      WScript.Sleep 300" & vbCrLf & _
					"      'DoEvents" & vbCrLf & _
					"   Loop" & vbCrLf & _
					vbCrLf & _
					"   ' 結果出力" & vbCrLf & _
					"'   Debug.Print ie.Document.body.innerHTML" & vbCrLf & _
					"   " & vbCrLf & _
					"   '出力チェック" & vbCrLf & _
					"   If strKaiBK = """" Then" & vbCrLf & _
					"   Else" & vbCrLf & _
					"   Do" & vbCrLf & _
					"'      If Date_CHECK(strDate, strCourse) = True Then" & vbCrLf & _
					"         For Each tag4 In ie.document.getElementsByTagName(""h2"")" & vbCrLf & _
					"         '速度が落ちた時の判定追加" & vbCrLf & _
					"            If InStr(1, tag4.innerText, strKaiBK) > 0 Then" & vbCrLf & _
					"               " & vbCrLf & _
					"               '読み込みが遅れて前頁を引き継いでしまった場合" & vbCrLf & _
					"               " & vbCrLf & _
					"            Else" & vbCrLf & _
					"               '次ページに移動していた" & vbCrLf & _
					"'               Debug.Print ""OK ちがったぉ""" & vbCrLf & _
					"               URL_OPEN = True" & vbCrLf & _
					"               Exit Do" & vbCrLf & _
					"            End If" & vbCrLf & _
					"         Next" & vbCrLf & _
					"'      End If" & vbCrLf & _
					"      '約30秒待っても前頁のままなら諦める" & vbCrLf & _
					"      lngTime = lngTime + 1" & vbCrLf & _
					"      If lngTime > 100 Then Exit Do" & vbCrLf & _
					"      WScript.Sleep 300" & vbCrLf & _
					"   Loop" & vbCrLf & _
					"   End If" & vbCrLf & _
					vbCrLf & _
					"End Function" & vbCrLf & _
					vbCrLf & _
					"''ＤＬ先指定フォルダを開く" & vbCrLf & _
					"'Private Sub cmbFldOp_Click()" & vbCrLf & _
					"'Dim targ As String" & vbCrLf & _
					"   " & vbCrLf & _
					"'   If Trim(Range(""B2"")) <> """" Then" & vbCrLf & _
					"'      targ = Trim(Range(""B2""))" & vbCrLf & _
					"'      Shell ""C:\Windows\Explorer.exe "" & targ, vbNormalFocus" & vbCrLf & _
					"'   Else" & vbCrLf & _
					"      " & vbCrLf & _
					"'   End If" & vbCrLf & _
					"'End Sub" & vbCrLf & _
					vbCrLf & _
					"'Private Sub cmbSet_Click()" & vbCrLf & _
					vbCrLf & _
					"'   If ChkFolder(0) = True Then" & vbCrLf & _
					"   " & vbCrLf & _
					"'   Else" & vbCrLf & _
					vbCrLf & _
					"'   End If" & vbCrLf & _
					vbCrLf & _
					"'End Sub" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"Function UseChK()" & vbCrLf & _
					vbCrLf & _
					" Dim strDate" & vbCrLf & _
					" Dim d1,d2	" & vbCrLf & _
					vbCrLf & _
					" UseChK = False" & vbCrLf & _
					vbCrLf & _
					" d1 = CDate(""2017/08/01"")" & vbCrLf & _
					" d2 = Date" & vbCrLf & _
					"'msgbox DateDiff(""d"",d1,d2) & "":"" & d2" & vbCrLf & _
					vbCrLf & _
					" If DateDiff(""d"",d1,d2) > 61 Then" & vbCrLf & _
					" Else" & vbCrLf & _
					"  UseChK = True" & vbCrLf & _
					" End If" & vbCrLf & _
					"' If DateDiff(""m"",d1,d2) > 3 Then" & vbCrLf & _
					"' Else" & vbCrLf & _
					"'  UseChK = True" & vbCrLf & _
					"' End If" & vbCrLf & _
					"End Function" & vbCrLf & _
					vbCrLf & _
					"Function Date_CHECK(strDate, strCours)" & vbCrLf & _
					vbCrLf & _
					"Dim strKNDate" & vbCrLf & _
					"Dim strKaiC, strKaiK, strKaih        'コース　開催回、日" & vbCrLf & _
					vbCrLf & _
					"Date_CHECK = False" & vbCrLf & _
					"         " & vbCrLf & _
					"         strKNDate = Left(strDate, 4) & ""/"" & Mid(strDate, 5, 2) & ""/"" & Right(strDate, 2)" & vbCrLf & _
					"         If IsDate(strKNDate) = True Then" & vbCrLf & _
					"            strKNDate = Format(strKNDate, ""Long Date"")" & vbCrLf & _
					"         Else" & vbCrLf & _
					"            MsgBox ""日付データエラー""" & vbCrLf & _
					"            Exit Function" & vbCrLf & _
					"         End If" & vbCrLf & _
					"         '日付とコース設定" & vbCrLf & _
					"   '         strKNDate = Format(strdate, ""yyyy年mm月dd日"")" & vbCrLf & _
					"         '取得データの整合性のためコース確認FLG" & vbCrLf & _
					"         Select Case strCours" & vbCrLf & _
					"         " & vbCrLf & _
					"            Case ""01""" & vbCrLf & _
					"               strKaiC = ""札幌""" & vbCrLf & _
					"            Case ""02""" & vbCrLf & _
					"               strKaiC = ""函館""" & vbCrLf & _
					"            Case ""03""" & vbCrLf & _
					"               strKaiC = ""福島""" & vbCrLf & _
					"            Case ""04""" & vbCrLf & _
					"               strKaiC = ""新潟""" & vbCrLf & _
					"            Case ""05""" & vbCrLf & _
					"               strKaiC = ""東京""" & vbCrLf & _
					"            Case ""06""" & vbCrLf & _
					"               strKaiC = ""中山""" & vbCrLf & _
					"            Case ""07""" & vbCrLf & _
					"               strKaiC = ""中京""" & vbCrLf & _
					"            Case ""08""" & vbCrLf & _
					"               strKaiC = ""京都""" & vbCrLf & _
					"            Case ""09""" & vbCrLf & _
					"               strKaiC = ""阪神""" & vbCrLf & _
					"            Case ""10""" & vbCrLf & _
					"               strKaiC = ""小倉""" & vbCrLf & _
					"            Case Else" & vbCrLf & _
					"               MsgBox ""開催コースが不明です""" & vbCrLf & _
					"         " & vbCrLf & _
					"         End Select" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"Date_CHECK = True" & vbCrLf & _
					"End Function" & vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					vbCrLf & _
					"Function exeFullPath()" & vbCrLf & _
					"exeFullPath = """ & System.Windows.Forms.Application.ExecutablePath & """" & vbCrLf & _
					"End Function" & vbCrLf & _
					"Function exeFileName()" & vbCrLf & _
					"exeFileName = Replace(""" & System.Windows.Forms.Application.ExecutablePath & """, """ & System.Windows.Forms.Application.StartupPath & "\"", """")" & vbCrLf & _
					"End Function" & vbCrLf & _
					"Function exeFolderName()" & vbCrLf & _
					"exeFolderName = """ & System.Windows.Forms.Application.StartupPath & """" & vbCrLf & _
					"End Function"

		' The name is fixed, so every run writes, runs and deletes the same file in the user's
		' temp folder.
		TmpPath = Path.GetTempPath & "Temp.vbs"

		' Written in Shift_JIS without a byte order mark. WScript reads such a file in the system
		' code page, so the Japanese literals and messages read correctly only where that code
		' page is Shift_JIS. False means any leftover file is overwritten.
		SW = New StreamWriter(TmpPath, False, Encoding.GetEncoding("SJIS"))

		' The script first quits if today is more than 61 days past a date fixed inside it. It
		' then reads up to four lines of setsys.txt into strSetFile, and line one must name an
		' existing output folder. If line two contains mode=kako, that URL is used and the four
		' characters after year= become the year; otherwise the built-in index URL is used, with
		' each race's whole year as the range. It opens a fixed page in its own Internet Explorer
		' window, loads the index, and follows each link containing course_id whose date lies from
		' sDate to eDate.
		SW.Write(Source)
		' Closed before starting the host so the whole script is flushed to disk when WScript
		' reads it.
		SW.Close()

		' Launcher arguments are passed on to the script joined by single spaces and unquoted. An
		' argument containing spaces therefore reaches the script as several arguments.
		CmdLine = ""
		' Arguments are appended in the order given; an empty array leaves CmdLine empty, so the
		' host receives only the quoted path and a trailing space.
		For Each A In CmdArgs
			' With arguments x and y, the result is " x y", so Arguments becomes the quoted temp
			' path, a space, then " x y".
			CmdLine &= " " & A
		Next

		' The settings the script needs are not passed here; it reads them itself. For a past-year
		' URL it asks for a period such as 1010-1110, which SetKikan turns into sDate Y/10/10 and
		' eDate Y/11/10 for year Y. A blank entry means the whole year. Cancel, text without a
		' dash, an invalid date, or an end before the start ends the script.
		PSInfo = New ProcessStartInfo
		' WScript.exe is the windowed host, so the script's MsgBox and InputBox calls appear as
		' dialogs rather than console output.
		PSInfo.FileName = "C:\Windows\System32\WScript.exe"
		' The script path is quoted because the temp path can contain spaces. CmdLine already
		' starts with a space, so the extra space only adds blank separation.
		PSInfo.Arguments = """" & TmpPath & """" & " " & CmdLine

		' For each followed link, the script finds the h2 heading containing the race date in long
		' form. From it, it takes the meeting number and day, zero-padding each, so "5" becomes
		' "05". It then creates folder\ + date + course + meeting + day + .csv. Rows are written
		' only when the race date is at most two days after today. Each row holds that key plus a
		' two-digit race number (cell "11R" gives "0011", then "11"), followed by 18 slots of
		' ",index,rank". Empty slots keep "00"/"99" and are written as ",,". Rank counts horse
		' cells in page order, starting at 1.
		Proc = Process.Start(PSInfo)
		' Blocks until the script and all its dialogs have finished. Deleting the file earlier
		' would pull the script out from under the host. The script's exit code is not checked.
		Proc.WaitForExit()
		' Reached only after the script has ended, whether it finished normally or quit early
		' after a dialog, for instance when setsys.txt is missing, the output folder does not
		' exist, or the period is rejected.
		Proc.Close()
		' Releases the component after Close. The host has already exited, so neither call affects
		' it.
		Proc.Dispose()

		' Runs only after the host has exited, so the file is no longer in use. If Start or
		' WaitForExit throws, this line is not reached and the file stays in temp.
		File.Delete(TmpPath)

	End Sub

End Class
