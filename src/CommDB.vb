'***************************************************************************************************
'*
'* 機能　: 帳票のデータ（DB から渡された内容を持つ DataSet XML）と印刷連番
'*
'* 備考　: 列の型は MT2414.xsd が決める。印刷連番は PRINTSEQ の SEQ（最後に使った番号）
'*
'***************************************************************************************************
Public Class CommDB
    Public mdsData As New DataSet
    Public mintPrintSEQ_999 As Integer              '今回の印刷連番（1～999）
    Private mstrPath As String

    Public Sub New(ByVal strPath As String)
        mstrPath = strPath
        Using stream = GetType(CommDB).Assembly.GetManifestResourceStream("MT2414.MT2414.xsd")
            mdsData.ReadXmlSchema(stream)
        End Using
        mdsData.ReadXml(strPath, XmlReadMode.IgnoreSchema)
    End Sub

    ''' <summary>
    ''' Takes the next print number, 1 to 999 and then 1 again, and records it in the data.
    ''' </summary>
    Public Sub subPrintSEQ_999採番()
        Dim drow As DataRow = mdsData.Tables("PRINTSEQ").Rows(0)
        mintPrintSEQ_999 = CInt(drow("SEQ")) Mod 999 + 1
        drow("SEQ") = mintPrintSEQ_999
    End Sub

    ''' <summary>Writes the data back to its file, so that the print number is kept.</summary>
    Public Sub sub保存()
        mdsData.WriteXml(mstrPath)
    End Sub
End Class
