Public Class frmTwId
    Inherits Form
    Public tbTwId As TextBox
    Public tbTwPass As TextBox
    Public cbNotSaveAt As CheckBox
End Class
