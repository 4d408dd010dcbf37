''' <summary>
''' Yes/No question box: the caller sets Icon, Text and lbl_MsgBox_Question.Text, then reads the
''' DialogResult of ShowDialog (set by btn_Yes / btn_No).
''' </summary>
Public Class Frm_MsgBoxYesNo

End Class
