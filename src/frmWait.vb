''' <summary>
''' Wait form: ShowWaitForm and CloseWaitForm in modMain set its texts, layout and visibility.
''' </summary>
Public Class frmWait

End Class
