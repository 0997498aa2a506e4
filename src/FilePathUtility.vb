' Builds the on-disk locations of report layout files and checks whether a given layout exists.
' CheckPrintformExist asks GetCustomizeDesignFileName for a full file path. That method joins the
' folder from GetDesignerFileDirectory with the file name from GetDesignerFileName. The folder is
' chosen by the edit class: classes "0" and "1" share one org folder, and class "2" uses a
' per-department group or user folder. Every member is Shared, and the only state is the
' constants, so calls need no setup or order.
Imports System.IO

Public Class FilePathUtility

#Region "定数定義"

    '編集区分と出力するファイルの保存場所にかかわる定義
    '編集区分'0'の場合、orgフォルダの中に配置
    '編集区分'1'の場合、orgフォルダの中に配置
    '編集区分'2'の場合、部署フォルダ以下のgroupまたはuserに配置

    '編集区分 0:基本(org) 1:簡易(org) 2:詳細(user)
    Public Const EDIT_KBN_BASIC As String = "0"     '基本(org)
    ''' <summary>
    ''' Edit classes are compared as strings in the Select Case blocks, so callers must pass "0",
    ''' "1" or "2" as text.
    ''' </summary>
    Public Const EDIT_KBN_SIMPLE As String = "1"    '簡易(org)
    Public Const EDIT_KBN_DETAIL As String = "2"    '詳細(user)

    ''' <summary>
    ''' First folder under the application startup path, used by every layout location built here.
    ''' </summary>
    Private Const BASE_DIR As String = "printform"
    Private Const ORG_DIR As String = "org"
    Private Const USER_DIR As String = "user"
    Private Const GROUP_DIR As String = "group"

    '拡張子
    Private Const EXTENSION_RPX_FILE As String = ".rpx"
    ''' <summary>
    ''' The backup suffix already contains ".rpx", so the name "A" becomes "A.rpx.back" rather than
    ''' "A.back".
    ''' </summary>
    Private Const EXTENSION_BACKUP_FILE As String = ".rpx.back"

#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' The private constructor blocks instantiation, so the class is used only through its Shared
    ''' members.
    ''' </summary>
    Private Sub New()
    End Sub

#End Region

#Region "公開メソッド"

    ''' <summary>
    ''' 帳票ファイル存在チェックメソッド
    ''' </summary>
    ''' <param name="comMemberID">部署コード</param>
    ''' <param name="LoginGroupID">グループコード</param>
    ''' <param name="LoginUserID">ユーザーコード</param>
    ''' <param name="okurijyoName">送り状名</param>
    ''' <param name="editKbn">対象の編集区分"0"は基本,"1"は簡易,"2"は詳細</param>
    ''' <param name="type">対象のFileType.RPX_FILE/FileType.RPXBACK_FILE/タイプ</param>
    ''' <returns>帳票ファイルが存在するかどうかのBooleanデータ</returns>
    ''' <remarks></remarks>
    Public Shared Function CheckPrintformExist(ByVal comMemberID As String, ByVal LoginGroupID As String, ByVal LoginUserID As String, ByVal okurijyoName As String, ByVal editKbn As String, ByVal type As FileType) As Boolean

        ' The result stays False unless File.Exists reports the file, and the Catch also returns
        ' False.
        Dim ans As Boolean = False
        '実際のファイルパスを取得する
        Dim filePath As String = FilePathUtility.GetCustomizeDesignFileName(comMemberID, LoginGroupID, LoginUserID, okurijyoName, editKbn, type)

        Try
            'ファイルの存在チェック
            ans = File.Exists(filePath)

        Catch ex As Exception
            Return False
        End Try

        Return ans

    End Function

    ''' <summary>
    ''' 部署毎特殊指定ファイル名取得メソッド
    ''' </summary>
    ''' <param name="comMemberID">部署コード</param>
    ''' <param name="LoginGroupID">グループコード</param>
    ''' <param name="LoginUserID">ユーザーコード</param>
    ''' <param name="okurijyoName">送り状名</param>
    ''' <param name="editKbn">対象の編集区分"0"は基本,"1"は簡易,"2"は詳細</param>
    ''' <param name="type">対象のFileType.RPX_FILE/FileType.RPXBACK_FILE/タイプ</param>
    ''' <returns>部署毎特殊指定ファイル名取得文字列</returns>
    ''' <remarks></remarks>
    Private Shared Function GetCustomizeDesignFileName(ByVal comMemberID As String, ByVal LoginGroupID As String, ByVal LoginUserID As String, ByVal okurijyoName As String, ByVal editKbn As String, ByVal type As FileType) As String

        ' Only RPX_FILE and RPXBACK_FILE set a path, so any other FileType returns this initial
        ' empty string.
        Dim ans As String = String.Empty

        Try

            '部署別編集時のRPXフォルダ取得
            Select Case type

                ' Both branches use the same directory logic and differ only in the extension that
                ' GetDesignerFileName picks from the type.
                Case FileType.RPX_FILE
                    ans = GetDesignerFileDirectory(comMemberID, LoginGroupID, LoginUserID, editKbn)
                    ans = Path.Combine(ans, GetDesignerFileName(okurijyoName, type))

                Case FileType.RPXBACK_FILE
                    ans = GetDesignerFileDirectory(comMemberID, LoginGroupID, LoginUserID, editKbn)
                    ans = Path.Combine(ans, GetDesignerFileName(okurijyoName, type))

            End Select

        Catch ex As Exception
            Throw ex

        End Try

        Return ans

    End Function

    ''' <summary>
    ''' デザイナーファイル名取得メソッド
    ''' </summary>
    ''' <param name="okurijyoName">送り状名</param>
    ''' <param name="type">対象のFileType.RPX_FILE/FileType.RPXBACK_FILE/タイプ</param>
    ''' <returns>デザイナーファイルのファイル名取得文字列</returns>
    ''' <remarks></remarks>
    Private Shared Function GetDesignerFileName(ByVal okurijyoName As String, ByVal type As FileType) As String

        Dim ans As String = String.Empty

        Try

            '指定されたファイル種別に応じて拡張子を付与
            Select Case type

                Case FileType.RPX_FILE
                    ans = okurijyoName & FilePathUtility.EXTENSION_RPX_FILE

                Case FileType.RPXBACK_FILE
                    ans = okurijyoName & FilePathUtility.EXTENSION_BACKUP_FILE

                ' Any other type returns the invoice name unchanged, with no extension.
                Case Else
                    ans = okurijyoName

            End Select
        Catch ex As Exception
            Throw ex

        End Try

        Return ans

    End Function

    ''' <summary>
    ''' デザイナーファイルの保存先ディレクトリを取得する
    ''' </summary>
    ''' <param name="comMemberID">部署コード</param>
    ''' <param name="LoginGroupID">グループコード</param>
    ''' <param name="LoginUserID">ユーザーコード</param>
    ''' <param name="editKbn">編集区分</param>
    ''' <returns>保存先ディレクトリ</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDesignerFileDirectory(ByVal comMemberID As String, ByVal LoginGroupID As String, ByVal LoginUserID As String, ByVal editKbn As String) As String
        ' All locations are rooted at the folder of the running executable, so the result depends
        ' on where the application is installed.
        Dim dir As String = System.Windows.Forms.Application.StartupPath

        ' Select Case with a string treats Nothing the same as "", so a missing or unknown edit
        ' class falls through to Case Else, which is the org folder.
        Select Case editKbn
            Case FilePathUtility.EDIT_KBN_BASIC, FilePathUtility.EDIT_KBN_SIMPLE
                dir = Path.Combine(dir, FilePathUtility.BASE_DIR)
                dir = Path.Combine(dir, FilePathUtility.ORG_DIR)
            Case FilePathUtility.EDIT_KBN_DETAIL
                dir = Path.Combine(dir, FilePathUtility.BASE_DIR)
                ' Each ID is trimmed before use, so "D01 " and "D01" map to the same folder. A
                ' Nothing ID throws here.
                dir = Path.Combine(dir, comMemberID.Trim)
                If Not String.IsNullOrEmpty(LoginGroupID.Trim) Then
                    dir = Path.Combine(dir, FilePathUtility.GROUP_DIR)
                    dir = Path.Combine(dir, LoginGroupID.Trim)
                Else
                    dir = Path.Combine(dir, FilePathUtility.USER_DIR)
                    dir = Path.Combine(dir, LoginUserID.Trim)
                End If
            Case Else
                dir = Path.Combine(dir, FilePathUtility.BASE_DIR)
                dir = Path.Combine(dir, FilePathUtility.ORG_DIR)
        End Select

        ' GetFullPath returns the combined path in normalized absolute form.
        Return Path.GetFullPath(dir)

    End Function

    ''' <summary>
    ''' デザイナーファイルのユーザー別保存先ディレクトリを取得する
    ''' </summary>
    ''' <param name="comMemberID">部署コード</param>
    ''' <param name="LoginUserID">ユーザーコード</param>
    ''' <param name="editKbn">編集区分</param>
    ''' <returns>保存先ディレクトリ</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDesignerFileDirectory_UserID(ByVal comMemberID As String, ByVal LoginUserID As String, ByVal editKbn As String) As String
        ' Unlike GetDesignerFileDirectory, this version ignores any group code. For the detail
        ' class it always returns the user folder under the department.
        Dim dir As String = System.Windows.Forms.Application.StartupPath

        Select Case editKbn
            ' The basic and simple classes get identical org paths in separate branches, which
            ' matches the merged case in GetDesignerFileDirectory.
            Case FilePathUtility.EDIT_KBN_BASIC
                dir = Path.Combine(dir, FilePathUtility.BASE_DIR)
                dir = Path.Combine(dir, FilePathUtility.ORG_DIR)
            Case FilePathUtility.EDIT_KBN_SIMPLE
                dir = Path.Combine(dir, FilePathUtility.BASE_DIR)
                dir = Path.Combine(dir, FilePathUtility.ORG_DIR)
            Case FilePathUtility.EDIT_KBN_DETAIL
                dir = Path.Combine(dir, FilePathUtility.BASE_DIR)
                dir = Path.Combine(dir, comMemberID.Trim)
                dir = Path.Combine(dir, FilePathUtility.USER_DIR)
                dir = Path.Combine(dir, LoginUserID.Trim)
            Case Else
                dir = Path.Combine(dir, FilePathUtility.BASE_DIR)
                dir = Path.Combine(dir, FilePathUtility.ORG_DIR)
        End Select

        Return Path.GetFullPath(dir)

    End Function

#End Region

End Class
