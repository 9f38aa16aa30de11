<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DataGridViewPrintSet
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each control reachable from any code in the same assembly. WithEvents lets
    ''' methods with a Handles clause bind to the control's events. Assigning a new object to the
    ''' field moves those bindings to that object, and assigning Nothing drops them.
    ''' </summary>
    Friend WithEvents Button4 As System.Windows.Forms.Button
    ''' <summary>
    ''' Button.PerformClick raises Click only when the button can be selected, which requires it to
    ''' be Enabled and Visible. A call made while it is disabled does nothing and raises no error.
    ''' </summary>
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    ''' <summary>
    ''' ColorDialog.ShowDialog returns DialogResult.OK only when the user confirms a color. The
    ''' Color property keeps the last confirmed choice on this same instance, so the next opening
    ''' starts from the previous pick. After Cancel, Color is left unchanged.
    ''' </summary>
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    ''' <summary>
    ''' While no entry is chosen, ComboBox.SelectedIndex is -1 and SelectedItem is Nothing. Code
    ''' that reads the choice has to handle that case before converting the item.
    ''' </summary>
    Friend WithEvents papertype As System.Windows.Forms.ComboBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' TextBox.Text is always a String. Converting an empty or non-numeric entry with CSng or
    ''' Single.Parse throws an exception, while Single.TryParse returns False and leaves its output
    ''' at 0. The same holds for the other margin boxes.
    ''' </summary>
    Friend WithEvents pagemarginl As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents pagemarginb As System.Windows.Forms.TextBox
    Friend WithEvents pagemargint As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents pagemarginr As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    ''' <summary>
    ''' With Multiline off, typed text cannot contain line breaks. Text assigned in code can still
    ''' contain them.
    ''' </summary>
    Friend WithEvents subtitle As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents maintitle As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents sytext As System.Windows.Forms.TextBox
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal held between Minimum and Maximum. Setting it in code
    ''' outside that range throws ArgumentOutOfRangeException rather than clamping. Arrow keys and
    ''' spinning stop at the bounds.
    ''' </summary>
    Friend WithEvents sytm As System.Windows.Forms.NumericUpDown
    Friend WithEvents syfx As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents tabler As System.Windows.Forms.TextBox
    Friend WithEvents tablem As System.Windows.Forms.TextBox
    Friend WithEvents tablel As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents tabletopmiddlealign As System.Windows.Forms.ComboBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents tablebottomrightalign As System.Windows.Forms.ComboBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents tablebottommiddlealign As System.Windows.Forms.ComboBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents G11 As System.Windows.Forms.GroupBox
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    ''' <summary>
    ''' CheckBox.Checked reads True for both the Checked and Indeterminate states. If ThreeState is
    ''' turned on, CheckState is the property that tells those two states apart.
    ''' </summary>
    Friend WithEvents drawfooter As System.Windows.Forms.CheckBox
    Friend WithEvents drawheader As System.Windows.Forms.CheckBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents R4 As System.Windows.Forms.RadioButton
    Friend WithEvents R3 As System.Windows.Forms.RadioButton
    Friend WithEvents R2 As System.Windows.Forms.RadioButton
    Friend WithEvents R1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' FontDialog.Font returns the last confirmed Font. Cancel leaves it as it was, so the value
    ''' only reflects a new choice when ShowDialog returns DialogResult.OK.
    ''' </summary>
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dq As System.Windows.Forms.ComboBox
    Friend WithEvents bk As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents fx As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents minsize As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents bj As System.Windows.Forms.CheckBox
    Friend WithEvents bt As System.Windows.Forms.CheckBox
    Friend WithEvents gd As System.Windows.Forms.CheckBox
    Friend WithEvents kd As System.Windows.Forms.CheckBox
    Friend WithEvents gz As System.Windows.Forms.GroupBox
    Friend WithEvents fl As System.Windows.Forms.GroupBox
    Friend WithEvents gzjj As System.Windows.Forms.NumericUpDown
    Friend WithEvents lz As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents zh As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ljj As System.Windows.Forms.NumericUpDown
    Friend WithEvents ls As System.Windows.Forms.ComboBox
    Friend WithEvents fy As System.Windows.Forms.GroupBox
    Friend WithEvents columns As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    ''' <summary>
    ''' When AllowUserToAddRows is True, Rows ends with a placeholder row whose IsNewRow is True and
    ''' whose cells hold no committed values. A loop over Rows meets it last. For example, three
    ''' data rows give a Rows.Count of 4.
    ''' </summary>
    Friend WithEvents dgvtoprint As System.Windows.Forms.DataGridView
    Friend WithEvents gsf As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents pageright As System.Windows.Forms.TextBox
    Friend WithEvents pagemiddle As System.Windows.Forms.TextBox
    Friend WithEvents pageleft As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents pager As System.Windows.Forms.TextBox
    Friend WithEvents pagem As System.Windows.Forms.TextBox
    Friend WithEvents pagel As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents pt As System.Windows.Forms.GroupBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    ''' <summary>
    ''' SelectedIndex counts pages from 0 in the order of TabPages. It is -1 only when the control
    ''' has no pages.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents C1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents fontshow As System.Windows.Forms.Label
    Friend WithEvents headerfont As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents ml As System.Windows.Forms.ComboBox
    Friend WithEvents ldq As System.Windows.Forms.ComboBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents columnfont As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents tableright As System.Windows.Forms.TextBox
    Friend WithEvents tablemiddle As System.Windows.Forms.TextBox
    Friend WithEvents tableleft As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents zys As System.Windows.Forms.ComboBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents fys As System.Windows.Forms.ComboBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents rightb As System.Windows.Forms.TextBox
    Friend WithEvents rightm As System.Windows.Forms.TextBox
    Friend WithEvents rightt As System.Windows.Forms.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Button30 As System.Windows.Forms.Button
    ''' <summary>
    ''' OpenFileDialog.FileName holds the chosen path after ShowDialog returns OK. Cancel leaves the
    ''' earlier FileName in place, so reading FileName without checking the result can pick up a
    ''' stale path.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' OverwritePrompt is True by default, so choosing a file that already exists asks for
    ''' confirmation before ShowDialog returns OK. Saving through the returned path replaces the
    ''' file's contents.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents bbackcolor As System.Windows.Forms.Button
    Friend WithEvents jsh As System.Windows.Forms.Label
    Friend WithEvents bforecolor As System.Windows.Forms.Button
    Friend WithEvents Cbackcolor As System.Windows.Forms.CheckBox
    Friend WithEvents Cforecolor As System.Windows.Forms.CheckBox
    Friend WithEvents hz As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents Button33 As System.Windows.Forms.Button
    Friend WithEvents hzfontshow As System.Windows.Forms.Label
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' With DropDownStyle set to DropDown, Text can hold typed text that matches no item. In that
    ''' case SelectedIndex stays -1 even though Text is not empty.
    ''' </summary>
    Friend WithEvents groupcolumn As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' RadioButtons with AutoCheck on uncheck the others in the same parent container. If sortd and
    ''' sorta share a parent, at most one of them reads Checked True at any time, and both can still
    ''' be False before either is clicked.
    ''' </summary>
    Friend WithEvents sortd As System.Windows.Forms.RadioButton
    Friend WithEvents sorta As System.Windows.Forms.RadioButton
    Friend WithEvents sortcolumn As System.Windows.Forms.ComboBox
    Friend WithEvents addrownew As System.Windows.Forms.CheckBox
    Friend WithEvents addrowid As System.Windows.Forms.CheckBox
    Friend WithEvents groupnewpage As System.Windows.Forms.CheckBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents sumalign As System.Windows.Forms.ComboBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    ''' <summary>
    ''' ComboBox.Items holds Objects. A selected entry must be converted before use as a string or
    ''' an enumeration value, and converting Nothing when nothing is selected yields an empty string
    ''' or an error, depending on the conversion.
    ''' </summary>
    Friend WithEvents tabletopleftalign As System.Windows.Forms.ComboBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents tablebottomleftalign As System.Windows.Forms.ComboBox
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents tabletoprightalign As System.Windows.Forms.ComboBox
    Friend WithEvents Label72 As System.Windows.Forms.Label

    ''' <summary>
    ''' A Single field starts at 0 until it is assigned. Dividing by it before then gives Infinity
    ''' or NaN rather than raising an exception.
    ''' </summary>
    Private PIXELSPERINCHX As Single

    ''' <summary>
    ''' Font fields start as Nothing. Reading Size or Name from one before it is assigned throws
    ''' NullReferenceException.
    ''' </summary>
    Public ztitlefont As Font

    ''' <summary>
    ''' Font is immutable and implements IDisposable. A different size or style needs a new Font
    ''' object. Replacing the reference in this field does not release the old object's handle.
    ''' </summary>
    Public ftitlefont As Font

    ''' <summary>
    ''' StringAlignment has three values: Near, Center and Far. An unassigned field holds Near,
    ''' which is 0.
    ''' </summary>
    Public bgalignment As StringAlignment

    ''' <summary>
    ''' Boolean fields start False, so this flag and the other Boolean flags below are off until
    ''' something assigns them.
    ''' </summary>
    Public autoresizerowheight As Boolean
    ''' <summary>
    ''' String fields start as Nothing, not as an empty string. Calling Trim or reading Length on
    ''' one before assignment throws NullReferenceException, while VB's Len returns 0 and a
    ''' comparison with "" treats Nothing as equal.
    ''' </summary>
    Public documentname As String
    ''' <summary>
    ''' An unassigned PaperKind field holds 0, which is PaperKind.Custom, not a standard paper size.
    ''' </summary>
    Public paperkind As System.Drawing.Printing.PaperKind

    Public autoformat As Boolean
    ''' <summary>
    ''' Integer fields start at 0. Integer division with backslash by this value before it is set
    ''' throws DivideByZeroException. Division with a forward slash converts to Double and gives
    ''' Infinity or NaN instead.
    ''' </summary>
    Private colcount As Integer
    Private curitem As String

    ''' <summary>
    ''' In VB.NET every name in a declarator list with a single trailing As gets that type. All six
    ''' names here are String.
    ''' </summary>
    Public mypagel, mypagem, mypager, mypageleft, mypageright, mypagemiddle As String

    ''' <summary>
    ''' All six names share the trailing As String, the same as the list above.
    ''' </summary>
    Public mytablel, mytablem, mytabler, mytableleft, mytablemiddle, mytableright As String

    ''' <summary>
    ''' These four Font fields start as Nothing. Because they are references, two of them can point
    ''' to the same Font, and disposing it through one makes it unusable through the other.
    ''' </summary>
    Public myfooterfont As Font
    Public myheaderfont As Font
    Public mytopfont As Font
    Public mybottomfont As Font
    ''' <summary>
    ''' An unassigned Color field is Color.Empty, with A, R, G and B all 0. It is not Color.Black,
    ''' and a brush made from it draws nothing visible.
    ''' </summary>
    Public myfootercolor As Color
    ''' <summary>
    ''' This field also starts as Color.Empty. Color.IsEmpty separates an unassigned value from a
    ''' chosen one. Color.Transparent also has an alpha of 0, but its IsEmpty is False.
    ''' </summary>
    Public myheadercolor As Color
    Public mydefaultcolor As Color

    ''' <summary>
    ''' Being Integer, these two style fields accept any Int32 value. Nothing in their type limits
    ''' them to a fixed set of choices, and both start at 0.
    ''' </summary>
    Public mytitletextstyle As Integer
    Public mysubtitlestyle As Integer

    Public schemefilename As String


    ''' <summary>
    ''' Like the other Font fields, this one is Nothing until assigned. Reading Height or Size from
    ''' it before then throws NullReferenceException.
    ''' </summary>
    Public myhzfont As Font

    Public myisimmediateprint As Boolean

    Public myIsDGVCellValignmentCenter As Boolean

    ''' <summary>
    ''' This TreeView field is not declared WithEvents, so a Handles clause cannot bind to its
    ''' events. It is Nothing until assigned.
    ''' </summary>
    Public myheader As TreeView
    ''' <summary>
    ''' The paper name is stored as a String separately from the PaperKind field above. The type
    ''' does not keep the two in agreement, so each has to be assigned on its own.
    ''' </summary>
    Public papername As String

    Public myisuseAPIprintDialog As Boolean

    ''' <summary>
    ''' Image implements IDisposable. Assigning a new image to this field does not release the
    ''' previous one, so the code that created an image decides when to dispose it.
    ''' </summary>
    Public mypagebackgroundimage As Image


End Class
