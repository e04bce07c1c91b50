Partial Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    ''' <summary>
    ''' Shown and reset to 0 when an upload starts, and hidden again at the common end of the
    ''' upload.
    ''' </summary>
    Friend WithEvents PBarFortschritt As System.Windows.Forms.ProgressBar
    Friend WithEvents ILPlay As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Each upload worker starts only after the previous one reports FERTIG. Its progress is kept
    ''' in a matching status field, such as BGWUP_ArtikelKategorien_Status, not read from the
    ''' worker.
    ''' </summary>
    Friend WithEvents BGWUP_ArtikelKategorien As System.ComponentModel.BackgroundWorker
    Friend WithEvents ImageListDGVFarben As System.Windows.Forms.ImageList
    Friend WithEvents BGWUP_Artikel As System.ComponentModel.BackgroundWorker
    Friend WithEvents BGWUP_Hersteller As System.ComponentModel.BackgroundWorker
    Friend WithEvents BGWUP_Adresse As System.ComponentModel.BackgroundWorker
    Friend WithEvents BGWUP_LagerUndUmsatz As System.ComponentModel.BackgroundWorker
    Friend WithEvents TimerAbgleichen As System.Windows.Forms.Timer
    ''' <summary>
    ''' If the status field of any of the four download workers is LAEUFT, an upload click only
    ''' writes a message and stops.
    ''' </summary>
    Friend WithEvents BGWDown_Adresse As System.ComponentModel.BackgroundWorker
    Friend WithEvents BGWDown_Order As System.ComponentModel.BackgroundWorker
    Friend WithEvents BGWDown_Versandstatus As System.ComponentModel.BackgroundWorker
    Friend WithEvents BGWDown_Bestellungstatus As System.ComponentModel.BackgroundWorker
    Friend WithEvents DGVSyncUpload As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents DGVSyncBestellungen As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents CmdDiag As System.Windows.Forms.Button
    ''' <summary>
    ''' Unlike the other fields, this one is created at declaration. The Top and Right anchors keep
    ''' it at the form's top right corner when the form is resized.
    ''' </summary>
    Friend WithEvents PBoxCS As New System.Windows.Forms.PictureBox With {.Name = "PBoxCS", .Location = New System.Drawing.Point(890, 5), .Size = New System.Drawing.Size(48, 42), .Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, .TabStop = False}
    ''' <summary>
    ''' When an upload ends and this button reads "warten...", its text is reset and a click is
    ''' raised, so the held-back order sync starts.
    ''' </summary>
    Friend WithEvents CmdSyncBestellungen As System.Windows.Forms.Button
    ''' <summary>
    ''' Disabled while an upload runs and enabled again at every end label.
    ''' </summary>
    Friend WithEvents CmdSyncUpload As System.Windows.Forms.Button
    Friend WithEvents CmdDBSync As System.Windows.Forms.Button
    Friend WithEvents CmdAdrDublette As System.Windows.Forms.Button
    Friend WithEvents LblFTPQueue_Count As System.Windows.Forms.Label


    ''' <summary>
    ''' Started only when customer prices are enabled, UseIDCrypto is on and the license module has
    ''' not expired.
    ''' </summary>
    Friend WithEvents BGWUP_IndivPreise As System.ComponentModel.BackgroundWorker
    Friend WithEvents ChkMediaabarbeiten As System.Windows.Forms.CheckBox
    Friend WithEvents Menueleiste As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItemSchliessen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFragezeichen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHilfedateiAufrufen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemProtokollordnerÖffnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMaximaleProtokollierung As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpBoxBestellungen As System.Windows.Forms.GroupBox
    Friend WithEvents GrpBoxArtikel As System.Windows.Forms.GroupBox
    Friend WithEvents LblFortschritt As System.Windows.Forms.Label
    Friend WithEvents PanelStatusleiste As System.Windows.Forms.Panel
    Friend WithEvents SplitContainerDatagrid As System.Windows.Forms.SplitContainer
    Friend WithEvents ChkZeitautomatikDownload As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Sets the upload status after a run: checked gives WARTEND, unchecked gives AUS.
    ''' </summary>
    Friend WithEvents ChkZeitautomatikUpload As System.Windows.Forms.CheckBox
End Class
