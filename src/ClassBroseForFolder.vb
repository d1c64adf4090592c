' Wraps the Win32 shell folder browser so that a Windows Forms caller can pick a file-system
' folder and read it back as a path. Settings are held in properties and in the m_BI structure.
' Both ShowDialog overloads call RunDialog, which fills BROWSEINFO, passes the current
' SelectedPath to the dialog through lParam and blocks in SHBrowseForFolder. While the dialog
' opens, BrowseCallbackProc receives that same pointer and preselects the folder. On OK the
' returned item list becomes SelectedPath; on cancel SelectedPath keeps its earlier value.
Imports System.Runtime.InteropServices
''' <summary>
''' フォルダ選択ダイアログのサンプル
''' </summary>
Public Class ClassBroseForFolder
    'APIで使用する定数の定義
    Private Const MAX_PATH As Short = 260            'パスの最大長
    'ユーザー定義メッセージ
    Private Const WM_USER As Integer = &H400

    'ダイアログのスタイル用の定数
    '_______________________________________________________________________
    Private Enum BIF As Integer
        'ファイルシステムのディレクトリのみ選択可能にする
        BIF_RETURNONLYFSDIRS = &H1

        'ドメインより下のディレクトリを選択可能にする
        '入力欄が使用可能になり、テキストの入力によるディレクトリの選択が可能になる
        BIF_DONTGOBELOWDOMAIN = &H2

        'ダイアログのラベル下にテキストを表示する
        'BFFM_SETSTATUSTEXT メッセージで設定されたテキストを表示する
        BIF_STATUSTEXT = &H4

        '親ディレクトリを検索して、見つかったものを返す
        BIF_RETURNFSANCESTORS = &H8

        '入力欄を表示できるようにする
        BIF_EDITBOX = &H10

        'Edit Box に入力されたディレクトリの存在をチェックする
        BIF_VALIDATE = &H20

        '新しいスタイルのダイアログを使用する。
        '(入力欄をリサイズできるようになる)
        'Multithreaded COM を使用する場合やメッセージキューを処理するためのメッセージフィルタを使用する場合には使用する事が推奨されている
        BIF_NEWDIALOGSTYLE = &H40

        ''' <summary>
        ''' Combines two bits: &amp;H40 Or &amp;H10 gives &amp;H50.
        ''' </summary>
        BIF_USENEWUI = BIF_NEWDIALOGSTYLE Or BIF_EDITBOX   '(&H10 Or &H40)

        'ユーザーがフルURLを入力できるようにする
        '入力欄が使用できるようになり、ユーザーがURLの入力が可能になる
        'この値が指定されていると自動的に BIF_USENEWUI スタイルが使用される
        BIF_BROWSEINCLUDEURLS = &H80

        'Options to specify the usage of the banner
        BIF_UAHINT = &H100

        '新しいダイアログに「新規作成」ボタンを表示しない
        BIF_NONEWFOLDERBUTTON = &H200

        '結果の環境ルートで、ファイルシステム以外へのショートカットの返り値として、PIDLを返す
        BIF_NOTRANSLATETARGETS = &H400

        'コンピュータのみ表示可能にする
        BIF_BROWSEFORCOMPUTER = &H1000

        'プリンタのみ表示可能にする
        BIF_BROWSEFORPRINTER = &H2000

        'フォルダ以外にファイルなど他のものも表示する
        '他のオプションとともに使うべきではないといわれている
        BIF_BROWSEINCLUDEFILES = &H4000

        'Windows 2000 : ネットワーク上の共有可能なリソースをツリービューに表示する
        BIF_SHAREABLE = &H8000
    End Enum

    'ブラウズダイアログのメッセージ
    '_______________________________________________________________________
    Private Enum BFFM As Integer
        'ブラウザダイアログの初期化完了時に送信される。
        BFFM_INITIALIZED = 1

        '選択した項目が変更された時に送信される
        BFFM_SELCHANGED = 2

        'A 版で無効なディレクトリが入力された時に送信される(アスキー)
        BFFM_VALIDATEFAILEDA = 3

        'W 版で無効なディレクトリが入力された時に送信される
        BFFM_VALIDATEFAILEDW = 4

        'A 版でテキストをステータスエリアに表示するため
        'に送信する(アスキー)
        BFFM_SETSTATUSTEXTA = WM_USER + 100

        '「OK」ボタンの使用／不使用を設定するために送信する
        BFFM_ENABLEOK = WM_USER + 101

        '指定したディレクトリを選択するため送信する(アスキー)
        'wParam に TRUE を設定し、lpData に任意のパスを設定すると
        '指定したディレクトリを選択する。lParamに pidlを指定するとそのpidlを設定する
        BFFM_SETSELECTIONA = WM_USER + 102

        '指定したディレクトリを選択するため送信する
        'wParam に TRUE を設定し、lpData に任意のパスを設定すると
        '指定したディレクトリを選択する。lParamに pidlを指定するとそのpidlを設定する
        BFFM_SETSELECTIONW = WM_USER + 103

        'W 版でテキストをステータスエリアに表示するために
        'うする(ユニコード)
        BFFM_SETSTATUSTEXTW = WM_USER + 104
    End Enum

    'ユーザーがフォルダを選択し、OK が選択されると送信される
    Private Delegate Function BFFCALLBACK(ByVal hWnd As IntPtr, _
    ByVal uMsg As Integer, _
    ByVal lParam As IntPtr, _
    ByVal lpData As IntPtr) As Integer

    'ROOT FOLDER
    Public Enum ROOT As Integer
        'CSIDL_DESKTOP
        CSIDL_DESKTOP = 0&
    End Enum

    'Api Structures to use with Api calls
    Private Structure BROWSEINFO
        ''' <summary>
        ''' SHBrowseForFolder reads these fields as the native structure, so their order and types
        ''' must not change.
        ''' </summary>
        Public hOwner As IntPtr
        Public pidlRoot As Integer
        Public pszDisplayName As String
        Public lpszTitle As String
        Public ulFlags As Integer
        ''' <summary>
        ''' The delegate is marshaled as a function pointer, and because m_BI is a field of this
        ''' instance the delegate stays reachable for the whole modal call.
        ''' </summary>
        Public lpfn As BFFCALLBACK
        ''' <summary>
        ''' The shell hands this value back unchanged as lpData in each callback, which is how the
        ''' initial path reaches BrowseCallbackProc.
        ''' </summary>
        Public lParam As IntPtr
        Public iImage As Integer
    End Structure

    'Api Declares
    Private Declare Function SHBrowseForFolder Lib "shell32.dll" _
        (ByRef lpBrowseInfo As BROWSEINFO) As IntPtr

    ''' <summary>
    ''' The ANSI entry point matches the ANSI string placed in lParam and the BFFM_SETSELECTIONA
    ''' message that carries it.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32.dll" _
        Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal uMsg As Integer, _
        ByVal lParam As Integer, ByVal lpData As IntPtr) As Integer

    Private Declare Function SHGetPathFromIDList Lib "shell32.dll" _
        (ByVal pidl As IntPtr, ByVal pszPath As System.Text.StringBuilder) As Integer

    ''' <summary>
    ''' Releases the item list that SHBrowseForFolder allocated for the caller.
    ''' </summary>
    Private Declare Sub CoTaskMemFree Lib "ole32.dll" _
        (ByVal pv As IntPtr)
    ''' <summary>
    ''' 指定した親ウインドウを表すオブジェクトをプロパティオブジェクトに関連付けます
    ''' </summary>
    ''' <param name="owner">System.Windows.Forms.IWin32Window モデルのインターフェイス</param>
    ''' <returns>System.Windows.Forms.DialogResult 列挙体の値の１つです。ユーザーが[ＯＫ]ボタンをクリックしたときは"OK" を組み込みコントロールから返し、[キャンセル] ボタンをクリックしたときは "Cancel" を返します。</returns>
    ''' <remarks>指定したウインドウの入力はブロックされます</remarks>
    Public Overloads Function ShowDialog(ByVal owner As _
    System.Windows.Forms.IWin32Window) As DialogResult

        ' A Nothing owner becomes IntPtr.Zero, so the dialog opens with no parent window, just as
        ' the parameterless overload does.
        If RunDialog(If(owner IsNot Nothing, owner.Handle, IntPtr.Zero)) Then
            Return DialogResult.OK
        Else
            Return DialogResult.Cancel
        End If

    End Function

    Public Overloads Function ShowDialog() As DialogResult

        If RunDialog(IntPtr.Zero) Then
            Return DialogResult.OK
        Else
            Return DialogResult.Cancel
        End If

    End Function

    'ブラウスを実行する
    Protected Function RunDialog(ByVal hWndOwner As IntPtr) As Boolean

        ' This stays zero after the call when the user cancels or closes the dialog.
        Dim pidl As IntPtr          'PIDRECT
        ' Receives the converted path, with a capacity of MAX_PATH (260) characters.
        Dim Buffer As New System.Text.StringBuilder(MAX_PATH)

        'ブラウスダイアログを閉じるときに必要なデータ
        m_BI.hOwner = hWndOwner                         'Form.Handle を代入、とりあえず保留
        ' ROOT has only the desktop value 0, so pidlRoot is always zero here, which puts the
        ' desktop at the top of the tree.
        m_BI.pidlRoot = CType(m_RootFolder, Integer)    'ルートフォルダ
        'ファイルシステムのディレクトリのみ選択可能にする
        m_BI.ulFlags = BIF.BIF_RETURNONLYFSDIRS

        'コールバック関数の指定、メッセージを受け取る
        m_BI.lpfn = AddressOf BrowseCallbackProc

        '新規作成ボタンを表示する場合
        If m_NewFolderButton = True Then
            ' Addition acts as a bitwise Or because the bits don't overlap: &H1 + &H40 = &H41. The
            ' line above resets ulFlags on every call, so repeated calls never add the bit twice.
            m_BI.ulFlags += BIF.BIF_NEWDIALOGSTYLE
        End If

        ' Copies SelectedPath into unmanaged ANSI memory, which the callback reads when the dialog
        ' initializes.
        m_BI.lParam = Runtime.InteropServices.Marshal.StringToHGlobalAnsi(m_SelectedPath)

        'ダイアログボックスを開く
        pidl = SHBrowseForFolder(m_BI)
        ' The dialog is modal, so by the time SHBrowseForFolder returns the callback has already
        ' used this memory and it can be released.
        Runtime.InteropServices.Marshal.FreeHGlobal(m_BI.lParam)

        'OK が選択されていない場合
        If pidl.Equals(IntPtr.Zero) Then
            ' On cancel m_SelectedPath keeps its previous or preset value.
            Return False
        End If

        'IntPtr を Path に変換
        SHGetPathFromIDList(pidl, Buffer)

        'ユーザーが選択したパスを保存する
        m_SelectedPath = Buffer.ToString

        'pidl を開放
        CoTaskMemFree(pidl)

        Return True

    End Function

    'コールバック関数、メッセージを受け取る
    Private Function BrowseCallbackProc(ByVal hWnd As IntPtr, _
    ByVal uMsg As Integer, _
    ByVal lParam As IntPtr, _
    ByVal lpData As IntPtr) As Integer

        ' Only BFFM_INITIALIZED is handled. For that message, wParam 1 tells the dialog that
        ' lpData is a path string rather than an item list.
        Select Case uMsg

            'ダイアログボックスが開いた時
            Case BFFM.BFFM_INITIALIZED
                'ダイアログボックスが表示されたときに
                'デフォルトで選択したディレクトリを表示する
                'BFFM_SETSELECTION を送信する
                SendMessage(hWnd, BFFM.BFFM_SETSELECTIONA, 1, lpData)

        End Select

        ' The callback returns zero for every message.
        Return (0)

    End Function

    'ブラウスを実行するためのパラメーター
    Private m_BI As BROWSEINFO

    'フォルダを新規作成に対応しているかを示す値
    Private m_NewFolderButton As Boolean = True

    'ユーザーが選択したパスを保存する変数
    Private m_SelectedPath As String

    'ダイアログの説明用のテキスト
    Public Property Description() As String
        Get
            ' The title is stored inside m_BI, so each RunDialog sends it as lpszTitle without
            ' another copy.
            Return (m_BI.lpszTitle)
        End Get
        Set(ByVal value As String)
            m_BI.lpszTitle = value
        End Set
    End Property

    'ユーザーが選択したパスを表す文字列
    Public Property [SelectedPath]() As String
        Get
            ' Before ShowDialog this is the folder to preselect; after OK it is the folder the
            ' user chose.
            Return (m_SelectedPath)
        End Get
        Set(ByVal value As String)
            m_SelectedPath = value
        End Set
    End Property

    'ルートフォルダ。ユーザーはこのルートフォルダより上の階層を
    Private m_RootFolder As ROOT = ROOT.CSIDL_DESKTOP
    ''' <summary>
    ''' RunDialog reads this value into pidlRoot.
    ''' </summary>
    Public Property RootFolder() As ROOT
        Get
            Return m_RootFolder
        End Get
        Set(ByVal Value As ROOT)
            m_RootFolder = Value
        End Set
    End Property

    ''フォルダ新規作成ボタンを表示するかどうか
    Public Property ShowNewFolderButton() As Boolean

        Get
            ' RunDialog reads this only when it builds the flags, so a change takes effect at the
            ' next ShowDialog.
            Return m_NewFolderButton
        End Get

        Set(ByVal value As Boolean)
            m_NewFolderButton = value
        End Set
    End Property

End Class
