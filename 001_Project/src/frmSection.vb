' Edits two sets of four section dimensions held in svf1 and svf2. On load, each set is shown as
' "a*b*c*d" in its text box, or the box is left blank and disabled. On OK, each non-blank box is
' split on "*" into four numbers and written back to its array, and the form closes with OK only
' if every box passes.
Imports VB = Microsoft.VisualBasic
Public Class frmSection
    Private Sub frmSection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A first value of 0.1 or less counts as no section.
        If svf1(0) > 0.1 Then
            txtShape0.Text = float_to_str(svf1(0), 0) + "*" + float_to_str(svf1(1), 0) + "*" + float_to_str(svf1(2), 0) + "*" + float_to_str(svf1(3), 0)
            txtShape0.Enabled = True
        Else
            txtShape0.Text = ""
            txtShape0.Enabled = False
        End If

        If svf2(0) > 0.1 Then
            txtShape1.Text = float_to_str(svf2(0), 0) + "*" + float_to_str(svf2(1), 0) + "*" + float_to_str(svf2(2), 0) + "*" + float_to_str(svf2(3), 0)
            txtShape1.Enabled = True
        Else
            txtShape1.Text = ""
            txtShape1.Enabled = False
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim ii, j, k, pos As Integer
        Dim s As String
        Dim sval, buff As String
        Dim f(3) As Single

        ' At least one box must be filled.
        If Trim(txtShape0.Text) = "" And Trim(txtShape1.Text) = "" Then
            err_200("断面寸法の入力に誤りがあります", 0)
            Exit Sub
        End If

        For ii = 0 To 1
            If ii = 0 Then
                s = Trim(txtShape0.Text)
            Else
                s = Trim(txtShape1.Text)
            End If

            If s <> "" Then

                For j = 0 To 3
                    f(j) = 0
                Next j
                k = 0
                ' For example, "100*50*6*8" fills f(0..3) and leaves k=3, while "100*50" stops at
                ' j=1 with a negative pos, so k=1 fails the check below; anything past a fourth
                ' piece is ignored.
                For j = 0 To 3
                    get_sub_string(s, "*", sval, buff, pos)
                    f(j) = str_to_float(sval)
                    k = j
                    s = buff
                    If pos < 0 Then
                        Exit For
                    End If
                Next j

                If k <> 3 Then
                    err_200("断面寸法の入力に誤りがあります", 0)
                    Exit Sub
                End If


                ' svf1 is stored before the second box is parsed, so an error there leaves svf1
                ' already changed.
                If ii = 0 Then
                    For j = 0 To k
                        svf1(j) = f(j)
                    Next j
                Else
                    For j = 0 To k
                        svf2(j) = f(j)
                    Next j
                End If

            End If

        Next ii


        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

End Class
