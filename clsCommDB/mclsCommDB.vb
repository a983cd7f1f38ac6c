''' <summary>
''' The common part of every program: the common settings file (INI\共通設定.xml in the program's folder)
''' and the database connection.
''' </summary>
Public Class mclsCommDB
    Private Const C_FILE_共通設定 As String = "\INI\共通設定.xml"
    ''' <summary>
    ''' XmlSerializer maps these fields to the elements of the common settings file.
    ''' </summary>
    Public Structure XmlData
        ''' <summary>
        ''' Every field is held as text; a value such as XmlSYS_TYPE is converted where it is used,
        ''' and psb共通終了 writes every field back unchanged in form.
        ''' </summary>
        Dim Xml接続 As String
        Dim XmlSYS_TYPE As String
        Dim Xml会社 As String
        Dim Xml会社名 As String
        Dim Xml店舗 As String
        Dim Xml処理店舗 As String
        Dim XmlParTenpoFlag As String
        Dim Xml端末 As String
        Dim Xml担当者 As String
        Dim Xml担当Level As String
        Dim XmlCSV_WRITE_PATHLast As String
        Dim Xml伝票変更Pass As String
        Dim Xml伝票削除Pass As String
        Dim Xml実行chk As String
        Dim XmlKYAKU_Lable_CD As String
    End Structure
    Public Xml初期設定 As XmlData
    Public mcnnMate As NpgsqlConnection
    Public gintSYS_TYPE As Integer
    Public mintUritzSEQ_999 As Integer

    Public Sub New()
        ' If the file is missing, the constructor throws and no instance is made.
        Dim w_stmRead As New System.IO.StreamReader(fncFilePath(), System.Text.Encoding.UTF8)
        Try
            ' XmlSerializer expects the root element to be named after the structure, XmlData.
            Xml初期設定 = CType(New System.Xml.Serialization.XmlSerializer(GetType(XmlData)).Deserialize(w_stmRead), XmlData)
        Finally
            w_stmRead.Close()
        End Try
        ' Val reads the leading number of the text, so "2" gives 2 and text with no leading digits
        ' gives 0.
        gintSYS_TYPE = CInt(Val(Xml初期設定.XmlSYS_TYPE))
        mcnnMate = New NpgsqlConnection(Xml初期設定.Xml接続)
    End Sub

    Private Function fncFilePath() As String
        ' Trailing separators are trimmed first so the join never doubles a backslash: "C:\App\"
        ' becomes "C:\App\INI\共通設定.xml".
        Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c) & C_FILE_共通設定
    End Function

    '共通終了：設定を書き戻す
    Public Sub psb共通終了()
        ' False overwrites the whole file, so a field changed in Xml初期設定 while running is kept for
        ' the next start.
        Dim w_stmWrite As New System.IO.StreamWriter(fncFilePath(), False, System.Text.Encoding.UTF8)
        Try
            Dim w_xmlSerializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))
            w_xmlSerializer.Serialize(w_stmWrite, Xml初期設定)
        Finally
            w_stmWrite.Close()
        End Try
    End Sub

    '入金伝票番号の採番（レジ999）
    Public Sub pfcGetUriitzSEQ_999()
        ' nextval advances the sequence on every call and a rollback does not undo it, so a number
        ' taken for an unsaved slip is skipped; mcnnMate must already be open.
        Using cmd As New NpgsqlCommand("SELECT nextval('urtz_seq_999')", mcnnMate)
            mintUritzSEQ_999 = CInt(cmd.ExecuteScalar())
        End Using
    End Sub
End Class
