' Windows that the menus show and whose contents the source does not hold: plain forms.
Public Class FrmSystem
    Inherits Form
End Class

Public Class Frm_Purchase
    Inherits Form
End Class

Public Class FrmBaseData
    Inherits Form
End Class

Public Class FrmIndex
    Inherits Form
End Class

Public Class FrmGlossary
    Inherits Form
End Class

Public Class Frm_Purchase_Accounts
    Inherits Form
End Class

Public Class FrmInfoView_Supplier
    Inherits Form
End Class

Public Class FrmStockInfo
    Inherits Form
End Class

Public Class FrmPurchaseInfo
    Inherits Form
End Class

Public Class FrmSalesInfo
    Inherits Form
End Class

Public Class FrmBackups
    Inherits Form
End Class

Public Class OperationForm
    Inherits Form
End Class

Public Class EditForm
    Inherits Form
End Class

Public Class deleteUserSuccess
    Inherits Form
End Class
