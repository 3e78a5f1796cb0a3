Partial Class velrovikExam
    Inherits System.Windows.Forms.Form

    Friend WithEvents timExamCount As System.Windows.Forms.Timer
    Friend WithEvents timOfficeSize As Timer
    Friend WithEvents timOfficeSaveCheck As Timer
    Friend WithEvents pnlQuest As Panel
    Friend WithEvents upt1 As ucPictureTabPanel
    Friend WithEvents upt2 As ucPictureTabPanel
    Friend WithEvents upt3 As ucPictureTabPanel
    Friend WithEvents upt4 As ucPictureTabPanel
    Friend WithEvents upt5 As ucPictureTabPanel
    Friend WithEvents upt6 As ucPictureTabPanel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblTime As Label
    Friend WithEvents lblProject As Label
    Friend WithEvents lblProjectTitle As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents lblExam As Label
    Friend WithEvents lblRetry As Label

    Friend WithEvents dummylabel As LinkLabel
    Friend WithEvents labelBase As System.Windows.Forms.Integration.ElementHost
    Friend WithEvents Label2 As Label
    Friend WithEvents UcPictureButtonPanel1 As ucPictureButtonPanel
    Friend WithEvents VScrollBar1 As VScrollBar
    Friend WithEvents BindingSource1 As BindingSource
    Friend WithEvents upt7 As ucPictureTabPanel
    Friend WithEvents PanelRight As Panel
    Friend WithEvents PanelLeft As Panel
    Friend WithEvents FontSet As ucPictureButtonPanel
    Friend WithEvents pbpSaiten As Label
    Friend WithEvents pbpExamList As Label
    Friend WithEvents pbpStop As Label
    Friend WithEvents pbpExit As Label
    Friend WithEvents pbpReset As Label
    Friend WithEvents pbpExamNext As Label
    Friend WithEvents pbpPreOverview As Label
    Friend WithEvents pbpPreTask As Label
    Friend WithEvents pbpNextOverview As Label
    Friend WithEvents pbpNextTask As Label
    Friend WithEvents pbpHusen As Label
    Friend WithEvents HusenBorder As Label
End Class
