''' <summary>
''' Yes/No/Cancel question box: the caller sets Icon, Text and lbl_MsgBox_Question.Text, then reads
''' the DialogResult of ShowDialog (set by btn_Yes / btn_No / btn_Cancel; the title-bar X gives Cancel).
''' </summary>
Public Class Frm_MsgBoxYesNoCancel

End Class
