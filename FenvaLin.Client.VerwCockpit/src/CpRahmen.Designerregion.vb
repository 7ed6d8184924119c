Imports FenvaLin.Data
Imports FenvaLin.Server.BackgroundCalc

Partial Public Class CpRahmen
    Inherits System.Windows.Forms.Form
    Implements FenvaLin.Server.BackgroundCalc.ICockpit

#Region " Vom Form Designer generierter Code "
#End Region
End Class
