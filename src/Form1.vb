<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fields declared with Dim at class level are Private to Form1 but shared by every method in
    ''' all parts of the partial class. Each one keeps its value between event handlers for the life
    ''' of the form, and numeric fields start at 0.
    ''' </summary>
    Dim reperemouse As Integer
    ''' <summary>
    ''' Booleans declared without an initializer start as False.
    ''' </summary>
    Dim arret As Boolean
    ''' <summary>
    ''' The single As String clause types all four names, because a Dim list gives its trailing type
    ''' to every name that has none of its own. Each field starts as Nothing.
    ''' </summary>
    Dim adrurl, domain, page, email As String
    ''' <summary>
    ''' With no As clause this field is typed Object, which compiles only with Option Strict Off.
    ''' Members used on it are resolved late, at run time, and any value type stored in it is boxed.
    ''' </summary>
    Dim debut
    Dim envoi As Boolean
    ''' <summary>
    ''' This Integer field starts at 0 until some code assigns it.
    ''' </summary>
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
    ''' <summary>
    ''' This Boolean starts as False.
    ''' </summary>
    Dim trouveok As Boolean
    ''' <summary>
    ''' This String starts as Nothing rather than as text.
    ''' </summary>
    Dim clause As String
    ''' <summary>
    ''' This field and the next four are 64-bit Long counters that start at 0. A Long holds values
    ''' well beyond the Integer limit of 2,147,483,647, so repeated increments cannot overflow in
    ''' practice.
    ''' </summary>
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

    ''' <summary>
    ''' The container is Private and stays Nothing unless a component is created with it. Components
    ''' added to it can be disposed together by disposing the container.
    ''' </summary>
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
    ''' <summary>
    ''' The Chinese characters in this identifier are valid Unicode letters, so the name compiles as
    ''' written.
    ''' </summary>
    Friend WithEvents 中文ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' DoWork runs on a thread-pool thread, so code in it must not touch controls directly.
    ''' ProgressChanged and RunWorkerCompleted are raised on the thread that called RunWorkerAsync,
    ''' which is the UI thread when the form starts the worker. Calling RunWorkerAsync again while
    ''' the worker is still busy throws an InvalidOperationException.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' A ListBox Items collection holds any objects and displays each one through ToString.
    ''' SelectedIndex is -1 when nothing is selected.
    ''' </summary>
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
    ''' <summary>
    ''' Reading SelectedItem on a ComboBox returns Nothing when no entry is chosen, even if Text
    ''' holds typed input.
    ''' </summary>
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
