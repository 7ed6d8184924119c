Partial Public Class CpRahmen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods of this form bind to these controls' events through Handles clauses,
    ''' so renaming or removing a field breaks any clause that names it; Friend keeps the fields
    ''' reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents ZwZtGroup As System.Windows.Forms.GroupBox
    Friend WithEvents BtnZZ As System.Windows.Forms.Button
    ''' <summary>
    ''' DataGrid is the older Windows Forms grid, not DataGridView, so its columns are configured
    ''' through table and column styles.
    ''' </summary>
    Friend WithEvents ZzGrid As System.Windows.Forms.DataGrid
    Friend WithEvents BtnZZall As System.Windows.Forms.Button

    Friend WithEvents SprGroup As System.Windows.Forms.GroupBox
    Friend WithEvents BtnSpr As System.Windows.Forms.Button
    Friend WithEvents SprGrid As System.Windows.Forms.DataGrid
    Friend WithEvents BtnSprAll As System.Windows.Forms.Button
    Friend WithEvents BrgGrid As System.Windows.Forms.DataGrid
    Friend WithEvents BtnBrgAll As System.Windows.Forms.Button

    Friend WithEvents Label68 As System.Windows.Forms.Label

    ''' <summary>
    ''' The five numbered text boxes are separate fields, not an array, so code must name each one.
    ''' </summary>
    Friend WithEvents VfFahrer1 As System.Windows.Forms.TextBox
    Friend WithEvents VfFahrer2 As System.Windows.Forms.TextBox
    Friend WithEvents VfFahrer5 As System.Windows.Forms.TextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents VfFahrer3 As System.Windows.Forms.TextBox
    Friend WithEvents VfFahrer4 As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    ''' <summary>
    ''' Windows Forms makes these two buttons exclusive only when they share a parent container and
    ''' keep AutoCheck on.
    ''' </summary>
    Friend WithEvents ZPosMan As System.Windows.Forms.RadioButton
    Friend WithEvents ZPosAuto As System.Windows.Forms.RadioButton
    Friend WithEvents AufgScho As System.Windows.Forms.CheckBox
    Friend WithEvents EABild As System.Windows.Forms.PictureBox
    Friend WithEvents BtnFreeze As System.Windows.Forms.Button
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Auftrag As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' CheckedChanged fires when code sets Checked too, so bound handlers also run on programmatic
    ''' changes.
    ''' </summary>
    Friend WithEvents EquipNowCheck As System.Windows.Forms.CheckBox
    Friend WithEvents AvailableNowCheck As System.Windows.Forms.CheckBox
End Class
