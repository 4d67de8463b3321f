<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Dim reperemouse As Integer
    Dim arret As Boolean
    Dim adrurl, domain, page, email As String
    Dim debut
    Dim envoi As Boolean
    Dim max As Integer
    ''' <summary>
    ''' The field holds a COM Word application reached through interop and stays Nothing until an
    ''' instance is assigned. The Word process keeps running until Quit is called on that instance,
    ''' even after the form releases the reference.
    ''' </summary>
    Dim wrdApp As Microsoft.Office.Interop.Word.Application ' MsWord
    ''' <summary>
    ''' The _Document interface is used rather than Document because Document exposes both a Close
    ''' method and a Close event. In Visual Basic that pair makes a call to Close ambiguous, and
    ''' _Document carries only the method.
    ''' </summary>
    Dim wrdDoc As Microsoft.Office.Interop.Word._Document
    Dim trouveok As Boolean
    Dim clause As String
    Dim adresses As Long
    Dim tels As Long
    Dim faxs As Long
    Dim mails As Long
    Dim urls As Long
    Dim resetlist As Boolean
    Dim query2, SQLStringBG As String
    ''' <summary>
    ''' Counters read from table stats by comptage and shown by the labels; empty until then.
    ''' </summary>
    Dim adresses1 As String = "", adresses2 As String = "", adresses3 As String = "", adresses4 As String = ""

    Private components As System.ComponentModel.IContainer

    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkurl As System.Windows.Forms.CheckBox
    Friend WithEvents chkmail As System.Windows.Forms.CheckBox
    Friend WithEvents chkfax As System.Windows.Forms.CheckBox
    Friend WithEvents CountLabel As System.Windows.Forms.Label
    Friend WithEvents WebBrowser3 As System.Windows.Forms.WebBrowser
    Friend WithEvents cmbfaxfai As System.Windows.Forms.ComboBox
    Friend WithEvents AcheterLicenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents imgmailing As System.Windows.Forms.PictureBox
    Friend WithEvents chktout As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents chkelargie As System.Windows.Forms.CheckBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents LangueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FrançaisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnglishToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 中文ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' DoWork runs on a thread-pool thread, so code in it must not touch controls directly.
    ''' ProgressChanged and RunWorkerCompleted are raised on the thread that called RunWorkerAsync,
    ''' which is the UI thread when the form starts the worker. Calling RunWorkerAsync again while
    ''' the worker is still busy throws an InvalidOperationException.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents listavery As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents fichiertxt As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents chkinside As System.Windows.Forms.CheckBox
    Friend WithEvents btnchamp As System.Windows.Forms.Button
    Friend WithEvents cbchamps As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtentete As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents btnsauve As System.Windows.Forms.Button
    Friend WithEvents WebBrowser2 As System.Windows.Forms.WebBrowser
    Friend WithEvents lemessage As System.Windows.Forms.TextBox
    Friend WithEvents lesujet As System.Windows.Forms.TextBox
    Friend WithEvents btnstop As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents txtdelai As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents chkdays As System.Windows.Forms.CheckBox
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents txtencours As System.Windows.Forms.TextBox
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents btimport As System.Windows.Forms.Button

End Class
