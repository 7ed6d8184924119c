Imports FenvaLin.Server.BackgroundCalc

Partial Public Class CpRahmen
    Inherits Form
    Implements ICockpit

End Class
