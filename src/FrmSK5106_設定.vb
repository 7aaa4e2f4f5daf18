Public Class FrmSK5106_設定
    Inherits Form
End Class
