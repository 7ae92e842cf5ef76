'操作説明書を表示するダイアログ
Public Class Browser

End Class
