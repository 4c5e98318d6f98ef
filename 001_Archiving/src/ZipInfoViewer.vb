''' <summary>
''' Shows the entry list of an archive whose name ends in .zip, compared case-insensitively.
''' ZipArchiver.GetArchiveSummary fills lsx_html with the rows, and the fixed seven-column header is
''' prefixed to them before ListPickerForm displays the result.
''' </summary>
Module ZipInfoViewer
    '***************************************************************************************
    '*  処理:Zipファイルの一覧を表示
    '*  パラメータ: 第一パラメータ=Zipファイル名
    '*  戻り値: 1=正常, -1=Zipファイル以外
    '***************************************************************************************
    Public Function ShowZipInfo(ByVal ibx As String) As Integer

        Dim lsx_hd As String
        Dim cls_z7 As ZipArchiver
        Dim lsx_html As String
        Dim li_alt As Integer

        Dim ls_in_header As String = "ファイル名,更新日時,圧縮前サイズ,圧縮後サイズ,圧縮率,CRC32,Password" & vbCrLf

        cls_z7 = New ZipArchiver

        lsx_hd = ""
        lsx_html = ""
        li_alt = 0

        Dim lsx_lext As String

        lsx_lext = System.IO.Path.GetExtension(ibx)

        If lsx_lext.ToUpper <> ".ZIP" Then
            MessageBox.Show("指定されたファイルは、" & vbCrLf &
                            "Zipファイルではありません。" & vbCrLf & vbCrLf &
                            ibx, "",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If

        li_alt = cls_z7.GetArchiveSummary(ibx, lsx_hd, lsx_html, Nothing, "")

        My.Forms.ListPickerForm.ShowPicker(ls_in_header & lsx_html, Nothing, 0, "", 700, 500)


        ' 1 is returned for every name with a .zip extension, whatever GetArchiveSummary returned.
        Return 1

    End Function

End Module
