Imports System.Windows.Forms

'***************************************************************************************************
'*
'* 機能　: 進捗表示　mcntFPintPbar(0) が最大値、(1) が現在値。cntsubFP_Disp で表示に反映する
'*
'***************************************************************************************************
Public Class cntFP
    Inherits Form

    Public mcntFPintPbar(1) As Integer
    Public pbrFP As New ProgressBar With {.Dock = DockStyle.Fill}

    Public Sub New()
        Me.Text = "MT2414 印刷中"
        Me.Height = 80
        Me.Controls.Add(pbrFP)
    End Sub

    ''' <summary>
    ''' Shows the current value against the maximum. intStep names the caller's stage; the bar
    ''' looks the same for every stage.
    ''' </summary>
    Public Sub cntsubFP_Disp(ByVal intStep As Integer)
        pbrFP.Maximum = mcntFPintPbar(0)
        pbrFP.Value = mcntFPintPbar(1)
        pbrFP.Refresh()
    End Sub
End Class
