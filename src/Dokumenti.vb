Option Strict Off
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Data
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Reflection.Assembly
Imports System.Reflection.BindingFlags
Imports System.CodeDom

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Dokumenti
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Release the component container only on an explicit Dispose. When this runs from the
        ' finalizer (disposing False), other managed objects may already be gone. components is
        ' Nothing when the designer added no non-visual component, hence the check.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs last and in both cases, so the form's handle and child controls are
        ' released after the container.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7Nov As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton8Seznam As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9Shrani As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton10Tiskaj As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton11Predogled As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton12Pomoc As System.Windows.Forms.ToolStripButton
    Friend WithEvents _objPanelGumbDOK As System.Windows.Forms.Panel
    Friend WithEvents _objMonthCalendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents _objSeznamDGV As System.Windows.Forms.DataGridView
    Friend WithEvents Excel As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExcelSeznam As System.Windows.Forms.ToolStripButton
    Friend WithEvents _objPanelDok As System.Windows.Forms.Panel
    Friend WithEvents _objPostavkeDGV As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents _objLetoKnjTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents _objPanelGumbSez As System.Windows.Forms.Panel
    Friend WithEvents _objBTBrisiVse As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _objSumAKONTACIJE As System.Windows.Forms.ListView
    Friend WithEvents _objAkontacDGV As System.Windows.Forms.DataGridView
    Friend WithEvents _objAkontacBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents _objBtnPlac As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents _objAktontLW As System.Windows.Forms.ListView

    'Samo za Dokument
    Public _sTabelaGlava As String  'tabela glava dokumentov
    Public _sTabelaPostavke As String  'tabela postavk dokumentov
    Public _sStevilkaDok As String  'TX_NP v glavi (stevilka dok)
    Public _sDokOznaka As String    'Ozanaka dokumenta
    Public _sTipakcije As String   'dodaja - vnos novega dokumenta / bere - ze obstojec dok / kopira- obstojec prekopira v nastov dok / izpolni kvasimp / enj kalk - zalogovnice avtomatsko
    Public _sObrEnota As String    'kratica obraacana enota iz VK_DOK_GLAVA
    Public _sSqlSeznam As String    '1.del sql parametra za napolnitev seznama
    Public _sWhereSeznam As String
    Public _sSqlPostavke As String  'ani sql parametar za postavke doukumenta
    Public _sSqlAkontac As String 'SQL za poiskat AKontacije za kupca
    Public _nRabat1 As Double    'za vnos rabata 1
    Public _nRabat2 As Double    'za vnos rabata 2
    Public _nDohod As Double    'deleze neposrednega ali posrednega dohodka
    ''' <summary>
    ''' Doubles start at 0, so a rate that was never set stays 0. Double division by it gives
    ''' Infinity or NaN instead of raising an error.
    ''' </summary>
    Public _nTecaj As Double    'tecaj tuje valute
    ''' <summary>
    ''' Holds DateTime.MinValue until a rate date is assigned.
    ''' </summary>
    Public _dDatumTecaja As DateTime   'datum tecaja
    Public _sTipDavka As String 'kratica davcne stopnje
    Public _objNalogiDT As Data.DataTable 'datTABBLE ZA NALGOE PRI PLACILU/KNJIZENJU
    Public _objPrehodiDT As Data.DataTable   'datatable za prehode/knjizbe
    Public _objSeznamNPDT As Data.DataTable  'datatable za seznam ostalih prenosov zal,blaj,poba
    Public _objSerijaDT As Data.DataTable 'datatable za vnos serijskih stevilk pri sarzah
    Private _objHitextTmp As HiText   'Hitext za popup formo(vrstica)
    ''' <summary>
    ''' Stays 0 until a key is recorded.
    ''' </summary>
    Public _nMyKeyCode As Integer    'Katera tipka je zadnja pritisnjena
    Private Const _sImeSifre As String = "ZAPOBRE"    'Vklop risanja odprtega zapisa v Seznam
    Public _sDok_iz As String        'Dokumnt iz katerega se formira ta dokument
    Public _sDok_Iz_Zgod As String
    Public _sBlagajna As String         'Blagajna in knjigovodstvo na v katerega se ta dok razknjizi-ne upostevas ko skalukliras akontacjie
    Public _sBlagajnik As String         'Blagajnik kupca 
    Public _sStranka As String        'Oznaka kupca
    Public _sDicTabela As String     'Tabela po kateri iscem pr VnosuPostavk 
    Private _bPoprBlag As Boolean
    Private _sBlagKey As String
    Private _sLastSortCName As String
    'Za Sarze za storno v drugo sarzo


    'Individualne spremenljivke za dijone stvari

    'Spremenljivke za Intrastat (zapis v nesto v nazne)

    ''' <summary>
    ''' Like _aIntrasta, this array stays Nothing until it is assigned or sized with ReDim. Check it
    ''' before indexing or reading Length.
    ''' </summary>
    Public _aDavki As _Davki()

    ''' <summary>
    ''' Any instance assigned here gets the form's Handles procedures attached. _objHitextTmp is not
    ''' WithEvents, so its events reach no handler here unless AddHandler is used.
    ''' </summary>
    Friend WithEvents Hitext As HiText
End Class
