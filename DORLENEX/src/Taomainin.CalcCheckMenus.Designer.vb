Partial Class Taomainin
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuhelphp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuhelpvertion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Statusmousepos As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Statusselectmode As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Statusinmode As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Statusdate As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnucheck As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuchecksupport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucheckmem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuprint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalcyuka As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalcNvalue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalcsp1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnucalcjisinn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalcewall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalcsp2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnucalcpnn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalcpne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalcpnvh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalcsp3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnucalcmember As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalcquater As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalchasira As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalchari As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalcdodai As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalckiso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnumakeyanemen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnubuildmove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuaidyanelevel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuyanecurlevel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuaidyanealllevel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnueditsep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnueditrei46 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnueditsiyou As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalcbend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalchorizon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalcsp4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuprintfusezu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblmsg As System.Windows.Forms.Label
    Friend WithEvents PicDraw As System.Windows.Forms.PictureBox
End Class
