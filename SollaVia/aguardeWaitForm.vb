Public Class aguardeWaitForm
    Inherits DevExpress.XtraWaitForm.WaitForm
End Class
