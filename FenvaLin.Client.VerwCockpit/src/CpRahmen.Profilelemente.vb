' Declares three form controls as public WithEvents fields, so Handles clauses can bind their
' events.
Partial Public Class CpRahmen
	Inherits System.Windows.Forms.Form
	Implements FenvaLin.Server.BackgroundCalc.ICockpit

	Public WithEvents gpProfil As System.Windows.Forms.GroupBox
	Public WithEvents Profil As System.Windows.Forms.PictureBox
	Public WithEvents BtnProfEtAb As System.Windows.Forms.Button
End Class
