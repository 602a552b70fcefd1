' Types that the form declares and nothing else uses.
Public Class LogButton
    Inherits Button
End Class

Public Class HelpAndVersion
    Inherits UserControl
End Class

Public Class clsMainFormSettings
End Class

Public Class clsDGV_to_XLS
End Class
