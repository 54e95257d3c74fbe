Imports System.Threading
Imports System.ComponentModel
Imports System.Threading.SynchronizationContext
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports System.Web
Imports System.Data.SQLite
Imports Microsoft.Win32

Partial Public Class Form1


    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Components built with this container as their constructor argument are added to it. In this
    ''' form that covers the context menus, the three timers and the three tooltips. The container
    ''' holds them for the form's lifetime.
    ''' </summary>
    Dim components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Every control field is a Public WithEvents field, so any Handles clause names the field, not
    ''' the control's Name string. Assigning a new instance to one of these fields moves its
    ''' handlers to the new object and detaches the old one. TextBox1 takes the broadcast number
    ''' next to Label2 ("放送番号") and uses ContextMenuStrip2 as its right-click menu.
    ''' </summary>
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The item order in this menu is the order passed to AddRange. It holds nine top-level
    ''' entries, ending with the Nsen submenu. Inserting an entry shifts every later one down by 22
    ''' px, the item height.
    ''' </summary>
    Public WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' This is the first entry of ContextMenuStrip2, so it is at the top when TextBox1 is
    ''' right-clicked. Each top-level entry is 196 x 22, one pixel narrower than the 197 px menu.
    ''' The menu's 202 px height is nine 22 px rows plus a 4 px border: 9 × 22 + 4 = 202.
    ''' </summary>
    Public WithEvents 貼り付けて接続ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is the second entry, and the first of three copy entries in a row, followed by IDコピー
    ''' and URLでコピー. Each of the three is its own item with its own Click event, so changing one
    ''' copy action means touching the handler bound to that particular field.
    ''' </summary>
    Public WithEvents コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is the third entry, shown as "IDコピー". The field name and the displayed text match here,
    ''' unlike the URL copy entry that follows it.
    ''' </summary>
    Public WithEvents IDコピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The displayed text is "URLでコピー" while the field name differs from it. Handlers bind to the
    ''' field name, so renaming the field means renaming every Handles clause that uses it.
    ''' </summary>
    Public WithEvents URLコぷーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This field has no numeric suffix, unlike 貼り付けToolStripMenuItem1 declared further down. The
    ''' two are distinct objects, so a Handles clause that names one never fires for a click on the
    ''' other.
    ''' </summary>
    Public WithEvents 貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is the cut entry of ContextMenuStrip2. It is separate from 切り取りToolStripMenuItem1,
    ''' which has the same caption but is a different object with its own Click event.
    ''' </summary>
    Public WithEvents 切り取りToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Its caption is "すべて選択". A separate field, すべてを選択ToolStripMenuItem, has a slightly different
    ''' caption and is another object entirely.
    ''' </summary>
    Public WithEvents すべて選択ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is the eighth entry. Because the Nsen entry after it starts hidden, it is the bottom
    ''' row a user sees by default, although the strip's designer height of 202 px was computed for
    ''' all nine rows.
    ''' </summary>
    Public WithEvents マイページから放送中一覧ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The Nsen item is created with Visible = False. Neither it nor its eight channel entries
    ''' appear in ContextMenuStrip2 unless code sets Visible to True at run time.
    ''' </summary>
    Public WithEvents NsenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is the first of the eight channel entries in the Nsen drop-down. Each is 183 x 22,
    ''' narrower than the 196 px top-level rows. Every caption starts with "ch" plus two digits,
    ''' here "ch01VOCALOID".
    ''' </summary>
    Public WithEvents VocaloidToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Its caption is "ch02東方", and it is the second drop-down entry. The order in the drop-down is
    ''' the order of the AddRange array in setup.
    ''' </summary>
    Public WithEvents TohoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents NicoindiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents SingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The suffix 1 separates this entry ("ch05演奏してみた") from the PlayToolStripMenuItem field, which
    ''' is a different object. Handlers for this channel must name the suffixed field.
    ''' </summary>
    Public WithEvents PlayToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Its caption is "ch05PV", which starts with the same "ch05" as the entry just above it. The
    ''' prefix alone therefore does not single out one of the two; the field a handler is bound to
    ''' identifies which one was clicked.
    ''' </summary>
    Public WithEvents PVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' "ch99蛍の光" is listed seventh, ahead of "ch00オールジャンル". The drop-down follows the AddRange
    ''' order, not the number in the caption.
    ''' </summary>
    Public WithEvents HotaruToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents AllgenreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Button1 ("接続") sits just right of TextBox1. The box spans x 282 to 381 (282 + 99), and the
    ''' button starts at 386, leaving a 5 px gap. Widening the text box by more than 5 px makes the
    ''' two overlap.
    ''' </summary>
    Public WithEvents Button1 As System.Windows.Forms.Button
    ''' <summary>
    ''' ComboBox1 keeps the default DropDown style, so the user can type any text as well as pick an
    ''' item. Code reading its Text should not assume the value is one of the list entries. Its
    ''' right-click menu, brocombocontext, holds the single cookie-delete entry.
    ''' </summary>
    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' This menu holds one 129 x 22 item. Its 26 px height is that single 22 px row plus the same 4
    ''' px border that makes ContextMenuStrip2 9 × 22 + 4 = 202 px tall.
    ''' </summary>
    Public WithEvents brocombocontext As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' This is the one item added to brocombocontext in setup. Its width is 129, one pixel less
    ''' than the 130 px menu, the same 1 px difference as ContextMenuStrip2's 196 px items in a 197
    ''' px strip.
    ''' </summary>
    Public WithEvents クッキー削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The colour dialog opens with the custom-colour panel already expanded. It starts on White
    ''' until code assigns another Color before showing it.
    ''' </summary>
    Public WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    ''' <summary>
    ''' The label text contains a CR LF pair, so it wraps onto two lines. With AutoSize that gives a
    ''' height of 24 px, two 12 px lines, against 12 px for the one-line Label2.
    ''' </summary>
    Public WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Label2 spans x 228 to 281 (228 + 53), and TextBox1 starts at 282, so the caption and the
    ''' number box sit 1 px apart. Right-clicking the label opens ContextMenuStrip6.
    ''' </summary>
    Public WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' This menu is created with the components container, but setup adds no items to it. Its 61 x
    ''' 4 size is just the 4 px border with zero 22 px rows, so entries must be added at run time
    ''' before right-clicking Label2 shows anything.
    ''' </summary>
    Public WithEvents ContextMenuStrip6 As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' With Dock = Bottom the layout engine pins this box to the bottom edge and stretches it to
    ''' the form's width on every resize. The stored Location (0, 362) is only the designer's value:
    ''' the top is 362 and the bottom 362 + 164 = 526.
    ''' </summary>
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Panel5 holds the lettered buttons and TabControl2. It spans x 515 to 982 (515 + 467) inside
    ''' GroupBox1, which is 995 px wide.
    ''' </summary>
    Public WithEvents Panel5 As System.Windows.Forms.Panel
    Public WithEvents Button74 As System.Windows.Forms.Button
    ''' <summary>
    ''' This is the G slot at (396, 54), the middle column of the third row.
    ''' </summary>
    Public WithEvents Button73 As System.Windows.Forms.Button
    ''' <summary>
    ''' This is the F slot at (364, 54), the left column of the third row.
    ''' </summary>
    Public WithEvents Button72 As System.Windows.Forms.Button
    ''' <summary>
    ''' Button71 ("全部") is 50 px wide and spans x 403 to 453 on the bottom row. Its right edge stops
    ''' 4 px short of x 457, the right edge of the 428 column (428 + 29).
    ''' </summary>
    Public WithEvents Button71 As System.Windows.Forms.Button
    ''' <summary>
    ''' Button70 is the E slot at (428, 32), the right column of the second row. Its number is far
    ''' from those of its row neighbours, Button15 (D) and Button56 (C), so find a letter's handler
    ''' by the field name, not by numbering.
    ''' </summary>
    Public WithEvents Button70 As System.Windows.Forms.Button
    ''' <summary>
    ''' This is the D slot at (396, 32). Its low field number does not reflect its place in the
    ''' grid.
    ''' </summary>
    Public WithEvents Button15 As System.Windows.Forms.Button
    ''' <summary>
    ''' This is the C slot at (364, 32), the left column of the second row.
    ''' </summary>
    Public WithEvents Button56 As System.Windows.Forms.Button
    ''' <summary>
    ''' This is the B slot at (428, 10), the top-right corner of the grid.
    ''' </summary>
    Public WithEvents Button55 As System.Windows.Forms.Button
    ''' <summary>
    ''' Button54 (A) is the only lettered button given ImageAlign = MiddleLeft. The setting has a
    ''' visible effect only once an Image is assigned to it.
    ''' </summary>
    Public WithEvents Button54 As System.Windows.Forms.Button
    Public WithEvents Button75 As System.Windows.Forms.Button
    ''' <summary>
    ''' This is the top-left slot at (364, 10). It holds the word "アリーナ" in the same 29 x 18 size
    ''' and 8.25 pt font as the single-letter buttons.
    ''' </summary>
    Public WithEvents Button53 As System.Windows.Forms.Button
    ''' <summary>
    ''' Tab order on screen is the order the pages are added to Controls: hyou, TabPage34, TabPage9,
    ''' bouyomi, TabPage10, TabPage27, TabPage32, TabPage36. SelectedIndex 0 makes hyou the page
    ''' shown first. The control spans x 5 to 358, leaving 6 px before the button column at x 364.
    ''' </summary>
    Public WithEvents TabControl2 As System.Windows.Forms.TabControl
    ''' <summary>
    ''' The page sits at (4, 22) inside TabControl2 because the tab strip takes the top 22 px. Its
    ''' 118 px height plus 22 plus 4 fits the control's 144 px.
    ''' </summary>
    Public WithEvents hyou As System.Windows.Forms.TabPage
    ''' <summary>
    ''' oidasicheck is placed at (186, 67) and sized 154 x 16, with AutoSize on, so its right edge
    ''' is at 340, 5 px inside hyou's 345 px width. Longer text would widen it past the page edge,
    ''' where the page clips it.
    ''' </summary>
    Public WithEvents oidasicheck As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Label37 ends at x 272 (203 + 69) and ComboBox11 begins at 278. The caption and the combo it
    ''' labels sit 6 px apart, at y 86 and y 83.
    ''' </summary>
    Public WithEvents Label37 As System.Windows.Forms.Label
    ''' <summary>
    ''' The list offers four strengths, "無", "弱", "中" and "強", and the initial Text is "無". Only
    ''' Text is set, not SelectedIndex, and the style allows free typing. Code that maps this choice
    ''' must handle text outside those four values and a SelectedIndex of -1.
    ''' </summary>
    Public WithEvents ComboBox11 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The Text of CheckBox90 ends with a CR LF pair, so code comparing Text with a literal has to
    ''' include those two characters. It sits at y 84, 14 px below CheckBox89.
    ''' </summary>
    Public WithEvents CheckBox90 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This is a left-column check box at (3, 70), sized 178 x 16 with AutoSize on. Its top edge is
    ''' 14 px above CheckBox90, and both start at x 3, the page's padding edge.
    ''' </summary>
    Public WithEvents CheckBox89 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' CheckBox74 and the fields after it, down to CheckBox94, are all added to hyou's Controls. As
    ''' children of that tab page, they are shown only while the 表示&amp;過去ログ tab is selected, and
    ''' they are hidden together when another tab is picked.
    ''' </summary>
    Public WithEvents CheckBox74 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox66 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Button45 and Button40 are children of hyou, not of Panel5, so their Location is measured
    ''' from the tab page's client area, not from the panel.
    ''' </summary>
    Public WithEvents Button45 As System.Windows.Forms.Button
    Public WithEvents Button40 As System.Windows.Forms.Button
    Public WithEvents CheckBox63 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox28 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' BeginInit is called on this control before its properties are assigned. NumericUpDown defers
    ''' checking Value against Minimum and Maximum until the matching EndInit. A designer value
    ''' outside the range is therefore not caught at the point it is assigned.
    ''' </summary>
    Public WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Label3 is added to hyou right after NumericUpDown1.
    ''' </summary>
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents CheckBox16 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' logsavecheck is added to hyou, so it is reachable only from the first tab of TabControl2.
    ''' </summary>
    Public WithEvents logsavecheck As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' CheckBox94 is the last control added to hyou. In a Controls collection the first-added child
    ''' is frontmost, so CheckBox94 is at the back if it overlaps anything.
    ''' </summary>
    Public WithEvents CheckBox94 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This is the second tab of TabControl2. Its layout is suspended before setup assigns
    ''' properties, so child placement is settled in one pass when layout resumes.
    ''' </summary>
    Public WithEvents TabPage34 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox92 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This is the third tab of TabControl2, added after TabPage34 and before bouyomi.
    ''' </summary>
    Public WithEvents TabPage9 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox95 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox86 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox73 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox71 As System.Windows.Forms.CheckBox
    Public WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Public WithEvents TextBox5 As System.Windows.Forms.TextBox
    Public WithEvents Button24 As System.Windows.Forms.Button
    Public WithEvents Button9 As System.Windows.Forms.Button
    Public WithEvents CheckBox20 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This is the fourth tab. Its place comes from the order pages are added to
    ''' TabControl2.Controls, not from its field name.
    ''' </summary>
    Public WithEvents bouyomi As System.Windows.Forms.TabPage
    Public WithEvents CheckBox97 As System.Windows.Forms.CheckBox
    Public WithEvents bouuomi184 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox14 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox22 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox17 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Public WithEvents TextBox11 As System.Windows.Forms.TextBox
    Public WithEvents CheckBox21 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This is the fifth tab of TabControl2. Its layout is suspended just before TabControl3 and
    ''' that control's pages.
    ''' </summary>
    Public WithEvents TabPage10 As System.Windows.Forms.TabPage
    Public WithEvents TabControl3 As System.Windows.Forms.TabControl
    Public WithEvents TabPage11 As System.Windows.Forms.TabPage
    Public WithEvents Label42 As System.Windows.Forms.Label
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Public WithEvents Button32 As System.Windows.Forms.Button
    Public WithEvents auto_voiceroid_check As System.Windows.Forms.CheckBox
    Public WithEvents user_voiceroid_check As System.Windows.Forms.CheckBox
    Public WithEvents TabPage12 As System.Windows.Forms.TabPage
    Public WithEvents yoshidatext As System.Windows.Forms.TextBox
    Public WithEvents aitext As System.Windows.Forms.TextBox
    Public WithEvents Button31 As System.Windows.Forms.Button
    Public WithEvents Button30 As System.Windows.Forms.Button
    Public WithEvents tamiyasutext As System.Windows.Forms.TextBox
    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents TextBox16 As System.Windows.Forms.TextBox
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents TabPage13 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox98 As System.Windows.Forms.CheckBox
    Public WithEvents VOICE184 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox68 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox69 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox67 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox46 As System.Windows.Forms.CheckBox
    Public WithEvents TextBox22 As System.Windows.Forms.TextBox
    Public WithEvents CheckBox47 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage14 As System.Windows.Forms.TabPage
    Public WithEvents voicecap As System.Windows.Forms.Label
    ''' <summary>
    ''' This is the sixth tab of TabControl2. It is suspended just before TabControl4 and that
    ''' control's own pages.
    ''' </summary>
    Public WithEvents TabPage27 As System.Windows.Forms.TabPage
    Public WithEvents TabControl4 As System.Windows.Forms.TabControl
    Public WithEvents TabPage28 As System.Windows.Forms.TabPage
    Public WithEvents Label47 As System.Windows.Forms.Label
    Public WithEvents CheckBox76 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox75 As System.Windows.Forms.CheckBox
    Public WithEvents ComboBox10 As System.Windows.Forms.ComboBox
    Public WithEvents Label45 As System.Windows.Forms.Label
    Public WithEvents Button52 As System.Windows.Forms.Button
    Public WithEvents Button51 As System.Windows.Forms.Button
    Public WithEvents TabPage29 As System.Windows.Forms.TabPage
    Public WithEvents Label46 As System.Windows.Forms.Label
    Public WithEvents Button50 As System.Windows.Forms.Button
    Public WithEvents Button49 As System.Windows.Forms.Button
    Public WithEvents TextBox13 As System.Windows.Forms.TextBox
    Public WithEvents TabPage31 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox99 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox83 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox77 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox78 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox79 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox80 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox81 As System.Windows.Forms.CheckBox
    Public WithEvents TextBox26 As System.Windows.Forms.TextBox
    Public WithEvents CheckBox82 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage35 As System.Windows.Forms.TabPage
    Public WithEvents ComboBox15 As System.Windows.Forms.ComboBox
    Public WithEvents Label55 As System.Windows.Forms.Label
    Public WithEvents ComboBox14 As System.Windows.Forms.ComboBox
    Public WithEvents Label54 As System.Windows.Forms.Label
    Public WithEvents ComboBox13 As System.Windows.Forms.ComboBox
    Public WithEvents Label40 As System.Windows.Forms.Label
    Public WithEvents ComboBox12 As System.Windows.Forms.ComboBox
    Public WithEvents Label39 As System.Windows.Forms.Label
    Public WithEvents CheckBox96 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage33 As System.Windows.Forms.TabPage
    Public WithEvents TextBox28 As System.Windows.Forms.TextBox
    Public WithEvents Label52 As System.Windows.Forms.Label
    Public WithEvents Label51 As System.Windows.Forms.Label
    ''' <summary>
    ''' Like NumericUpDown1, this control is wrapped in BeginInit, so its Value is not checked
    ''' against Minimum and Maximum until EndInit.
    ''' </summary>
    Public WithEvents NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Public WithEvents CheckBox91 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This is the seventh tab of TabControl2.
    ''' </summary>
    Public WithEvents TabPage32 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox108 As System.Windows.Forms.CheckBox
    Public WithEvents NumericUpDown7 As System.Windows.Forms.NumericUpDown
    Public WithEvents CheckBox106 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox105 As System.Windows.Forms.CheckBox
    Public WithEvents Button68 As System.Windows.Forms.Button
    Public WithEvents CheckBox87 As System.Windows.Forms.CheckBox
    Public WithEvents Button62 As System.Windows.Forms.Button
    Public WithEvents Button61 As System.Windows.Forms.Button
    Public WithEvents oldpreviewcheck As System.Windows.Forms.CheckBox
    Public WithEvents Label48 As System.Windows.Forms.Label
    Public WithEvents CheckBox84 As System.Windows.Forms.CheckBox
    Public WithEvents urltansyukuflag As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This is the eighth and last tab added to TabControl2.
    ''' </summary>
    Public WithEvents TabPage36 As System.Windows.Forms.TabPage
    Public WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Public WithEvents Button66 As System.Windows.Forms.Button
    Public WithEvents Button65 As System.Windows.Forms.Button
    Public WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Public WithEvents Button57 As System.Windows.Forms.Button
    ''' <summary>
    ''' Button23 and Button17 are declared among the tab-page fields but are children of Panel5,
    ''' added after TabControl2. Their coordinates are therefore relative to Panel5, and they move
    ''' with it.
    ''' </summary>
    Public WithEvents Button23 As System.Windows.Forms.Button
    Public WithEvents Button17 As System.Windows.Forms.Button
    ''' <summary>
    ''' Panel4 is GroupBox1's second child, added after Panel5. A lower index in Controls is nearer
    ''' the front, so where the two panels overlap, Panel5 draws on top.
    ''' </summary>
    Public WithEvents Panel4 As System.Windows.Forms.Panel
    Public WithEvents Button22 As System.Windows.Forms.Button
    Public WithEvents Button19 As System.Windows.Forms.Button
    Public WithEvents ListBox1 As System.Windows.Forms.ListBox
    Public WithEvents Button16 As System.Windows.Forms.Button
    Public WithEvents Button6 As System.Windows.Forms.Button
    Public WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents Button3 As System.Windows.Forms.Button
    Public WithEvents TabControl1 As System.Windows.Forms.TabControl
    Public WithEvents TabPage42 As System.Windows.Forms.TabPage
    Public WithEvents Button78 As System.Windows.Forms.Button
    Public WithEvents Button77 As System.Windows.Forms.Button
    Public WithEvents Label61 As System.Windows.Forms.Label
    Public WithEvents Label60 As System.Windows.Forms.Label
    Public WithEvents TextBox32 As System.Windows.Forms.TextBox
    Public WithEvents TextBox31 As System.Windows.Forms.TextBox
    Public WithEvents CheckBox107 As System.Windows.Forms.CheckBox
    Public WithEvents Button76 As System.Windows.Forms.Button
    Public WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Button60 As System.Windows.Forms.Button
    Public WithEvents CheckBox93 As System.Windows.Forms.CheckBox
    Public WithEvents Label18 As System.Windows.Forms.Label
    ''' <summary>
    ''' The TrackBar controls (1 to 4) are also wrapped in BeginInit while their properties are set.
    ''' Value stays unclamped against Minimum and Maximum until initialisation ends.
    ''' </summary>
    Public WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Public WithEvents Button18 As System.Windows.Forms.Button
    Public WithEvents Button13 As System.Windows.Forms.Button
    Public WithEvents lestsoundopen As System.Windows.Forms.Button
    Public WithEvents lestsoundCombo As System.Windows.Forms.ComboBox
    Public WithEvents lestsoundfilepath As System.Windows.Forms.TextBox
    Public WithEvents lestsoundCheck As System.Windows.Forms.CheckBox
    Public WithEvents lestcomentCombo As System.Windows.Forms.ComboBox
    Public WithEvents lestcomenttext As System.Windows.Forms.TextBox
    Public WithEvents lestcomentcheck As System.Windows.Forms.CheckBox
    Public WithEvents TabPage8 As System.Windows.Forms.TabPage
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents TrackBar3 As System.Windows.Forms.TrackBar
    Public WithEvents Button28 As System.Windows.Forms.Button
    Public WithEvents Button29 As System.Windows.Forms.Button
    Public WithEvents lestsoundopen2 As System.Windows.Forms.Button
    Public WithEvents lestsoundCombo2 As System.Windows.Forms.ComboBox
    Public WithEvents lestsoundfilepath2 As System.Windows.Forms.TextBox
    Public WithEvents lestsoundCheck2 As System.Windows.Forms.CheckBox
    Public WithEvents lestcomentCombo2 As System.Windows.Forms.ComboBox
    Public WithEvents lestcomenttext2 As System.Windows.Forms.TextBox
    Public WithEvents lestcomentcheck2 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents TabControl7 As System.Windows.Forms.TabControl
    Public WithEvents TabPage37 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Button5 As System.Windows.Forms.Button
    Public WithEvents TextBox2 As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents TextBox3 As System.Windows.Forms.TextBox
    Public WithEvents TabPage39 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox64 As System.Windows.Forms.CheckBox
    Public WithEvents Button48 As System.Windows.Forms.Button
    Public WithEvents exvollabel As System.Windows.Forms.Label
    Public WithEvents Button47 As System.Windows.Forms.Button
    Public WithEvents Label41 As System.Windows.Forms.Label
    Public WithEvents TextBox25 As System.Windows.Forms.TextBox
    Public WithEvents Button46 As System.Windows.Forms.Button
    Public WithEvents TrackBar4 As System.Windows.Forms.TrackBar
    Public WithEvents TabPage40 As System.Windows.Forms.TabPage
    Public WithEvents NumericUpDown6 As System.Windows.Forms.NumericUpDown
    Public WithEvents Label53 As System.Windows.Forms.Label
    Public WithEvents Button67 As System.Windows.Forms.Button
    Public WithEvents Button64 As System.Windows.Forms.Button
    Public WithEvents TextBox29 As System.Windows.Forms.TextBox
    Public WithEvents CheckBox104 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage41 As System.Windows.Forms.TabPage
    Public WithEvents Label59 As System.Windows.Forms.Label
    Public WithEvents Label58 As System.Windows.Forms.Label
    Public WithEvents TextBox30 As System.Windows.Forms.TextBox
    Public WithEvents extendtwitterpostcheck As System.Windows.Forms.CheckBox
    Public WithEvents TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents ans9 As System.Windows.Forms.TextBox
    Public WithEvents ans8 As System.Windows.Forms.TextBox
    Public WithEvents ans7 As System.Windows.Forms.TextBox
    Public WithEvents ans6 As System.Windows.Forms.TextBox
    Public WithEvents ans5 As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents anend As System.Windows.Forms.Button
    Public WithEvents anresult As System.Windows.Forms.Button
    Public WithEvents anstart As System.Windows.Forms.Button
    Public WithEvents ans4 As System.Windows.Forms.TextBox
    Public WithEvents ans3 As System.Windows.Forms.TextBox
    Public WithEvents ans2 As System.Windows.Forms.TextBox
    Public WithEvents ans1 As System.Windows.Forms.TextBox
    Public WithEvents que As System.Windows.Forms.TextBox
    Public WithEvents TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents ankacote As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox15 As System.Windows.Forms.CheckBox
    Public WithEvents Button7 As System.Windows.Forms.Button
    Public WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents TextBox4 As System.Windows.Forms.TextBox
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox88 As System.Windows.Forms.CheckBox
    Public WithEvents TextBox27 As System.Windows.Forms.TextBox
    Public WithEvents CheckBox70 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox65 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox24 As System.Windows.Forms.CheckBox
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents TextBox12 As System.Windows.Forms.TextBox
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents CheckBox23 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Public WithEvents Button10 As System.Windows.Forms.Button
    Public WithEvents TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox19 As System.Windows.Forms.CheckBox
    Public WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents TextBox10 As System.Windows.Forms.TextBox
    Public WithEvents TextBox9 As System.Windows.Forms.TextBox
    Public WithEvents CheckBox18 As System.Windows.Forms.CheckBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents TextBox8 As System.Windows.Forms.TextBox
    Public WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage38 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox103 As System.Windows.Forms.CheckBox
    Public WithEvents Button69 As System.Windows.Forms.Button
    Public WithEvents CheckBox102 As System.Windows.Forms.CheckBox
    Public WithEvents Label57 As System.Windows.Forms.Label
    Public WithEvents CheckBox101 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage7 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox100 As System.Windows.Forms.CheckBox
    Public WithEvents Label49 As System.Windows.Forms.Label
    Public WithEvents CheckBox85 As System.Windows.Forms.CheckBox
    Public WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Public WithEvents CheckBox72 As System.Windows.Forms.CheckBox
    Public WithEvents Button44 As System.Windows.Forms.Button
    Public WithEvents TextBox17 As System.Windows.Forms.TextBox
    Public WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Public WithEvents Button43 As System.Windows.Forms.Button
    Public WithEvents Button42 As System.Windows.Forms.Button
    Public WithEvents Button41 As System.Windows.Forms.Button
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents CheckBox25 As System.Windows.Forms.CheckBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Button4 As System.Windows.Forms.Button
    ''' <summary>
    ''' Timer1 is created with the components container. Its Tick events run on the UI thread, so
    ''' handlers can touch controls directly but block the form while they run.
    ''' </summary>
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' StatusBar1 uses the older StatusBar class, not StatusStrip. It shows Text or its Panels
    ''' collection, not ToolStrip items.
    ''' </summary>
    Public WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Public WithEvents Button8 As System.Windows.Forms.Button
    Public WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' AlertWindow1 comes from the Youryella.Windows.Forms library. Unlike the timers, menus and
    ''' tooltips, it is constructed without the components container.
    ''' </summary>
    Public WithEvents AlertWindow1 As Youryella.Windows.Forms.AlertWindow
    Public WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' This menu is created with the components container. Its three item fields, 経過時間表示, 現在時刻表示
    ''' and 右側を消す, are constructed right after it.
    ''' </summary>
    Public WithEvents ContextMenuStrip5 As System.Windows.Forms.ContextMenuStrip
    Public WithEvents 経過時間表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 現在時刻表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 右側を消すToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Public WithEvents Button14 As System.Windows.Forms.Button
    Public WithEvents TextBox7 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This menu is created with the components container, and its layout is suspended during
    ''' setup. The item fields constructed right after it include the suffixed 貼り付け and 切り取り
    ''' entries.
    ''' </summary>
    Public WithEvents ContextMenuStrip7 As System.Windows.Forms.ContextMenuStrip
    Public WithEvents twitterpost As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents URLを短縮するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The suffix 1 keeps this field apart from 貼り付けToolStripMenuItem in ContextMenuStrip2. They
    ''' are two objects with separate Click events.
    ''' </summary>
    Public WithEvents 貼り付けToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 切り取りToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents すべてを選択ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 元に戻すToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 常にpermToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TextBox6 As System.Windows.Forms.TextBox
    Public WithEvents Panel3 As System.Windows.Forms.Panel
    Public WithEvents Label50 As System.Windows.Forms.Label
    Public WithEvents Button59 As System.Windows.Forms.Button
    Public WithEvents Button58 As System.Windows.Forms.Button
    Public WithEvents Label44 As System.Windows.Forms.Label
    Public WithEvents Button11 As System.Windows.Forms.Button
    ''' <summary>
    ''' The grid is wrapped in BeginInit. Column and layout settings applied during setup take
    ''' effect together when initialisation ends rather than one by one.
    ''' </summary>
    Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' This menu is created with the components container, and its layout is suspended during
    ''' setup. It is constructed just before the long run of item fields that follow.
    ''' </summary>
    Public WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Public WithEvents 色をつけるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 名前をつけるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents メモを追加ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MEMO1ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MEMO2ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents コメントをコピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents IDをコピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents IDから名前を取得ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ユーザーページを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents 動画を再生するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents メインToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents メイン音のみToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents サブToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents サブ音のみToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 動画プレビューで見る As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents 外部用約512384ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 外部用約320240ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents 常に新しいウィンドで開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents YoutubeプレビューToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 約512384ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 約320240ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents とりあえずマイリストToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents URLを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents アンケートに答えるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Nine single-letter item fields, A to I, are constructed in sequence. They are separate
    ''' objects from the lettered buttons in Panel5, so a handler bound to one is not fired by the
    ''' other.
    ''' </summary>
    Public WithEvents AToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents BToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents CToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents EToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents FToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents GToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents HToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents IToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents 運営コマンドToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents StopSubToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents SwpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents StopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This field is distinct from PlayToolStripMenuItem1, the Nsen channel entry. A Handles clause
    ''' naming this one does not react to that channel.
    ''' </summary>
    Public WithEvents PlayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents コメント表示位置ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 上のみToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 下のみToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 上下ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 裏流しToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 通常ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents NGユーザーと追加ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents NwayローカルNGに追加 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents このユーザの放送内コメントToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 運営権限付与ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ＢＳＰコメントToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents BSP付与ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents BSP剥奪ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 運営コメントToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 付与ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 剥奪ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents フォント設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents デフォルトに戻すToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 設定ダイアログToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 表示するビューToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MessageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents IDNAMEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TIMEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents CommandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents NAMEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents IDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents PreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Memo1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Memo2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Three Windows Media Player ActiveX controls are declared, and each goes through BeginInit
    ''' during setup. An ActiveX control needs its window handle created before most of its methods
    ''' can be called. Code that drives a player before the form is shown can fail.
    ''' </summary>
    Public WithEvents AxWindowsMediaPlayer1 As AxWMPLib.AxWindowsMediaPlayer
    ''' <summary>
    ''' The BackgroundWorker fields are created without the components container. DoWork runs on a
    ''' thread-pool thread, so any control access from it has to go through ReportProgress,
    ''' RunWorkerCompleted or Invoke.
    ''' </summary>
    Public WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Each worker can run only one job at a time. Calling RunWorkerAsync while that worker's
    ''' IsBusy is True throws InvalidOperationException, so a second task needs either a free worker
    ''' or a check of IsBusy first.
    ''' </summary>
    Public WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
    Public WithEvents BackgroundWorker3 As System.ComponentModel.BackgroundWorker
    Public WithEvents BackgroundWorker4 As System.ComponentModel.BackgroundWorker
    Public WithEvents BackgroundWorker5 As System.ComponentModel.BackgroundWorker
    Public WithEvents BackgroundWorker6 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' ToolTip1, ToolTip2 and ToolTip3 are separate instances. Each keeps its own delay settings
    ''' and its own per-control texts, so a text set on one does not show through another.
    ''' </summary>
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CheckBox32 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox35 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox36 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox50 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox53 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox54 As System.Windows.Forms.CheckBox
    Public WithEvents Button20 As System.Windows.Forms.Button
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Panel6 As System.Windows.Forms.Panel
    Public WithEvents Button21 As System.Windows.Forms.Button
    Public WithEvents BSPCOME As System.Windows.Forms.TextBox
    Public WithEvents BSPNAMETEXT As System.Windows.Forms.TextBox
    Public WithEvents BSPComboBox As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Like Timer1, Timer2 and Timer3 are created with the components container and tick on the UI
    ''' thread.
    ''' </summary>
    Public WithEvents Timer2 As System.Windows.Forms.Timer
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' ContextMenuStrip4 is created with the components container. Its four item fields are
    ''' constructed directly after it, and its layout is suspended during setup.
    ''' </summary>
    Public WithEvents ContextMenuStrip4 As System.Windows.Forms.ContextMenuStrip
    Public WithEvents 放送詳細表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 市場表示編集不可ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 放送詳細変更ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 広告をするToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Button12 As System.Windows.Forms.Button
    Public WithEvents Panel2 As System.Windows.Forms.Panel
    Public WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Public WithEvents Label38 As System.Windows.Forms.Label
    Public WithEvents Button63 As System.Windows.Forms.Button
    Public WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' ContextMenuStrip3 is created with the components container, and its four item fields follow
    ''' it directly. Its layout is suspended during setup like the other menus.
    ''' </summary>
    Public WithEvents ContextMenuStrip3 As System.Windows.Forms.ContextMenuStrip
    Public WithEvents アラート連携にするToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents コミュに参加するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents コミュを退会するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents アラート連携リストに追加ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Public WithEvents Button25 As System.Windows.Forms.Button
    Public WithEvents Button26 As System.Windows.Forms.Button
    Public WithEvents Button27 As System.Windows.Forms.Button
    Public WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Public WithEvents TextBox14 As System.Windows.Forms.TextBox
    Public WithEvents CheckBox26 As System.Windows.Forms.CheckBox
    Public WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Public WithEvents TextBox15 As System.Windows.Forms.TextBox
    Public WithEvents CheckBox27 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Like AxWindowsMediaPlayer1, this player goes through BeginInit during setup. Its window
    ''' handle must exist before most player calls succeed.
    ''' </summary>
    Public WithEvents AxWindowsMediaPlayer2 As AxWMPLib.AxWindowsMediaPlayer
    Public WithEvents aiconfig As System.Windows.Forms.TextBox
    Public WithEvents tomoeconfig As System.Windows.Forms.TextBox
    Public WithEvents TextBox18 As System.Windows.Forms.TextBox
    Public WithEvents CheckBox29 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage15 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox30 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox31 As System.Windows.Forms.CheckBox
    Public WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents CheckBox33 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox34 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage16 As System.Windows.Forms.TabPage
    Public WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Public WithEvents TextBox19 As System.Windows.Forms.TextBox
    Public WithEvents Button33 As System.Windows.Forms.Button
    Public WithEvents Button34 As System.Windows.Forms.Button
    Public WithEvents CheckBox37 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox38 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage17 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox39 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox40 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox41 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox42 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox43 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage18 As System.Windows.Forms.TabPage
    Public WithEvents TabControl5 As System.Windows.Forms.TabControl
    Public WithEvents TabPage19 As System.Windows.Forms.TabPage
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Public WithEvents Button35 As System.Windows.Forms.Button
    Public WithEvents CheckBox44 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox45 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage20 As System.Windows.Forms.TabPage
    Public WithEvents Button36 As System.Windows.Forms.Button
    Public WithEvents Button37 As System.Windows.Forms.Button
    Public WithEvents TextBox20 As System.Windows.Forms.TextBox
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents TextBox21 As System.Windows.Forms.TextBox
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents TabPage21 As System.Windows.Forms.TabPage
    Public WithEvents TabPage22 As System.Windows.Forms.TabPage
    Public WithEvents TabPage23 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox48 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox49 As System.Windows.Forms.CheckBox
    Public WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents CheckBox51 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox52 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage24 As System.Windows.Forms.TabPage
    Public WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Public WithEvents TextBox23 As System.Windows.Forms.TextBox
    Public WithEvents Button38 As System.Windows.Forms.Button
    Public WithEvents Button39 As System.Windows.Forms.Button
    Public WithEvents CheckBox55 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox56 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage25 As System.Windows.Forms.TabPage
    Public WithEvents CheckBox57 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox58 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox59 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox60 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox61 As System.Windows.Forms.CheckBox
    Public WithEvents TextBox24 As System.Windows.Forms.TextBox
    Public WithEvents CheckBox62 As System.Windows.Forms.CheckBox
    Public WithEvents TabPage26 As System.Windows.Forms.TabPage
    Public WithEvents TabControl6 As System.Windows.Forms.TabControl
    Public WithEvents TabPage30 As System.Windows.Forms.TabPage
    Public WithEvents AxWindowsMediaPlayer3 As AxWMPLib.AxWindowsMediaPlayer
    Public WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Public WithEvents housousyou As System.Windows.Forms.TextBox
    Public WithEvents Label43 As System.Windows.Forms.Label
    ''' <summary>
    ''' ownercontext is created with the components container. The one item field constructed right
    ''' after it is 放送者のユーザーページToolStripMenuItem.
    ''' </summary>
    Public WithEvents ownercontext As System.Windows.Forms.ContextMenuStrip
    Public WithEvents 放送者のユーザーページToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Public WithEvents ToolTip3 As System.Windows.Forms.ToolTip
    Public WithEvents Label56 As System.Windows.Forms.Label
    Public WithEvents Timer3 As System.Windows.Forms.Timer
    Public WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    ''' <summary>
    ''' PictureBox6's BeginInit is the last ISupportInitialize call before the form's own
    ''' SuspendLayout. After that, setup starts assigning properties, beginning with TextBox1.
    ''' </summary>
    Public WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' LinkLabel3 is the last control constructed before setup moves on to suspending layouts and
    ''' beginning initialisation.
    ''' </summary>
    Public WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.貼り付けて接続ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IDコピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.URLコぷーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.切り取りToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.すべて選択ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.マイページから放送中一覧ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NsenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VocaloidToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TohoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NicoindiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlayToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HotaruToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllgenreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.brocombocontext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.クッキー削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip6 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Button74 = New System.Windows.Forms.Button()
        Me.Button73 = New System.Windows.Forms.Button()
        Me.Button72 = New System.Windows.Forms.Button()
        Me.Button71 = New System.Windows.Forms.Button()
        Me.Button70 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button56 = New System.Windows.Forms.Button()
        Me.Button55 = New System.Windows.Forms.Button()
        Me.Button54 = New System.Windows.Forms.Button()
        Me.Button75 = New System.Windows.Forms.Button()
        Me.Button53 = New System.Windows.Forms.Button()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.hyou = New System.Windows.Forms.TabPage()
        Me.oidasicheck = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.ComboBox11 = New System.Windows.Forms.ComboBox()
        Me.CheckBox90 = New System.Windows.Forms.CheckBox()
        Me.CheckBox89 = New System.Windows.Forms.CheckBox()
        Me.CheckBox74 = New System.Windows.Forms.CheckBox()
        Me.CheckBox66 = New System.Windows.Forms.CheckBox()
        Me.Button45 = New System.Windows.Forms.Button()
        Me.Button40 = New System.Windows.Forms.Button()
        Me.CheckBox63 = New System.Windows.Forms.CheckBox()
        Me.CheckBox28 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CheckBox16 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.logsavecheck = New System.Windows.Forms.CheckBox()
        Me.CheckBox94 = New System.Windows.Forms.CheckBox()
        Me.TabPage34 = New System.Windows.Forms.TabPage()
        Me.CheckBox92 = New System.Windows.Forms.CheckBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.CheckBox95 = New System.Windows.Forms.CheckBox()
        Me.CheckBox86 = New System.Windows.Forms.CheckBox()
        Me.CheckBox73 = New System.Windows.Forms.CheckBox()
        Me.CheckBox71 = New System.Windows.Forms.CheckBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.CheckBox20 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.bouyomi = New System.Windows.Forms.TabPage()
        Me.CheckBox97 = New System.Windows.Forms.CheckBox()
        Me.bouuomi184 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.CheckBox22 = New System.Windows.Forms.CheckBox()
        Me.CheckBox17 = New System.Windows.Forms.CheckBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.CheckBox21 = New System.Windows.Forms.CheckBox()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.TabControl3 = New System.Windows.Forms.TabControl()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.auto_voiceroid_check = New System.Windows.Forms.CheckBox()
        Me.user_voiceroid_check = New System.Windows.Forms.CheckBox()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.yoshidatext = New System.Windows.Forms.TextBox()
        Me.aitext = New System.Windows.Forms.TextBox()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.tamiyasutext = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.CheckBox98 = New System.Windows.Forms.CheckBox()
        Me.VOICE184 = New System.Windows.Forms.CheckBox()
        Me.CheckBox68 = New System.Windows.Forms.CheckBox()
        Me.CheckBox69 = New System.Windows.Forms.CheckBox()
        Me.CheckBox67 = New System.Windows.Forms.CheckBox()
        Me.CheckBox46 = New System.Windows.Forms.CheckBox()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.CheckBox47 = New System.Windows.Forms.CheckBox()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.voicecap = New System.Windows.Forms.Label()
        Me.TabPage27 = New System.Windows.Forms.TabPage()
        Me.TabControl4 = New System.Windows.Forms.TabControl()
        Me.TabPage28 = New System.Windows.Forms.TabPage()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.CheckBox76 = New System.Windows.Forms.CheckBox()
        Me.CheckBox75 = New System.Windows.Forms.CheckBox()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Button52 = New System.Windows.Forms.Button()
        Me.Button51 = New System.Windows.Forms.Button()
        Me.TabPage29 = New System.Windows.Forms.TabPage()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Button50 = New System.Windows.Forms.Button()
        Me.Button49 = New System.Windows.Forms.Button()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.TabPage31 = New System.Windows.Forms.TabPage()
        Me.CheckBox99 = New System.Windows.Forms.CheckBox()
        Me.CheckBox83 = New System.Windows.Forms.CheckBox()
        Me.CheckBox77 = New System.Windows.Forms.CheckBox()
        Me.CheckBox78 = New System.Windows.Forms.CheckBox()
        Me.CheckBox79 = New System.Windows.Forms.CheckBox()
        Me.CheckBox80 = New System.Windows.Forms.CheckBox()
        Me.CheckBox81 = New System.Windows.Forms.CheckBox()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.CheckBox82 = New System.Windows.Forms.CheckBox()
        Me.TabPage35 = New System.Windows.Forms.TabPage()
        Me.ComboBox15 = New System.Windows.Forms.ComboBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.ComboBox14 = New System.Windows.Forms.ComboBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.ComboBox13 = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.ComboBox12 = New System.Windows.Forms.ComboBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.CheckBox96 = New System.Windows.Forms.CheckBox()
        Me.TabPage33 = New System.Windows.Forms.TabPage()
        Me.TextBox28 = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox91 = New System.Windows.Forms.CheckBox()
        Me.TabPage32 = New System.Windows.Forms.TabPage()
        Me.CheckBox108 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown7 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox106 = New System.Windows.Forms.CheckBox()
        Me.CheckBox105 = New System.Windows.Forms.CheckBox()
        Me.Button68 = New System.Windows.Forms.Button()
        Me.CheckBox87 = New System.Windows.Forms.CheckBox()
        Me.Button62 = New System.Windows.Forms.Button()
        Me.Button61 = New System.Windows.Forms.Button()
        Me.oldpreviewcheck = New System.Windows.Forms.CheckBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.CheckBox84 = New System.Windows.Forms.CheckBox()
        Me.urltansyukuflag = New System.Windows.Forms.CheckBox()
        Me.TabPage36 = New System.Windows.Forms.TabPage()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.Button66 = New System.Windows.Forms.Button()
        Me.Button65 = New System.Windows.Forms.Button()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.Button57 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage42 = New System.Windows.Forms.TabPage()
        Me.Button78 = New System.Windows.Forms.Button()
        Me.Button77 = New System.Windows.Forms.Button()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.TextBox32 = New System.Windows.Forms.TextBox()
        Me.TextBox31 = New System.Windows.Forms.TextBox()
        Me.CheckBox107 = New System.Windows.Forms.CheckBox()
        Me.Button76 = New System.Windows.Forms.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Button60 = New System.Windows.Forms.Button()
        Me.CheckBox93 = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.lestsoundopen = New System.Windows.Forms.Button()
        Me.lestsoundCombo = New System.Windows.Forms.ComboBox()
        Me.lestsoundfilepath = New System.Windows.Forms.TextBox()
        Me.lestsoundCheck = New System.Windows.Forms.CheckBox()
        Me.lestcomentCombo = New System.Windows.Forms.ComboBox()
        Me.lestcomenttext = New System.Windows.Forms.TextBox()
        Me.lestcomentcheck = New System.Windows.Forms.CheckBox()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TrackBar3 = New System.Windows.Forms.TrackBar()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.lestsoundopen2 = New System.Windows.Forms.Button()
        Me.lestsoundCombo2 = New System.Windows.Forms.ComboBox()
        Me.lestsoundfilepath2 = New System.Windows.Forms.TextBox()
        Me.lestsoundCheck2 = New System.Windows.Forms.CheckBox()
        Me.lestcomentCombo2 = New System.Windows.Forms.ComboBox()
        Me.lestcomenttext2 = New System.Windows.Forms.TextBox()
        Me.lestcomentcheck2 = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabControl7 = New System.Windows.Forms.TabControl()
        Me.TabPage37 = New System.Windows.Forms.TabPage()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TabPage39 = New System.Windows.Forms.TabPage()
        Me.CheckBox64 = New System.Windows.Forms.CheckBox()
        Me.Button48 = New System.Windows.Forms.Button()
        Me.exvollabel = New System.Windows.Forms.Label()
        Me.Button47 = New System.Windows.Forms.Button()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.Button46 = New System.Windows.Forms.Button()
        Me.TrackBar4 = New System.Windows.Forms.TrackBar()
        Me.TabPage40 = New System.Windows.Forms.TabPage()
        Me.NumericUpDown6 = New System.Windows.Forms.NumericUpDown()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Button67 = New System.Windows.Forms.Button()
        Me.Button64 = New System.Windows.Forms.Button()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.CheckBox104 = New System.Windows.Forms.CheckBox()
        Me.TabPage41 = New System.Windows.Forms.TabPage()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.TextBox30 = New System.Windows.Forms.TextBox()
        Me.extendtwitterpostcheck = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ans9 = New System.Windows.Forms.TextBox()
        Me.ans8 = New System.Windows.Forms.TextBox()
        Me.ans7 = New System.Windows.Forms.TextBox()
        Me.ans6 = New System.Windows.Forms.TextBox()
        Me.ans5 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.anend = New System.Windows.Forms.Button()
        Me.anresult = New System.Windows.Forms.Button()
        Me.anstart = New System.Windows.Forms.Button()
        Me.ans4 = New System.Windows.Forms.TextBox()
        Me.ans3 = New System.Windows.Forms.TextBox()
        Me.ans2 = New System.Windows.Forms.TextBox()
        Me.ans1 = New System.Windows.Forms.TextBox()
        Me.que = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.ankacote = New System.Windows.Forms.CheckBox()
        Me.CheckBox15 = New System.Windows.Forms.CheckBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.CheckBox88 = New System.Windows.Forms.CheckBox()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.CheckBox70 = New System.Windows.Forms.CheckBox()
        Me.CheckBox65 = New System.Windows.Forms.CheckBox()
        Me.CheckBox24 = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.CheckBox23 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.CheckBox19 = New System.Windows.Forms.CheckBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.CheckBox18 = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.TabPage38 = New System.Windows.Forms.TabPage()
        Me.CheckBox103 = New System.Windows.Forms.CheckBox()
        Me.Button69 = New System.Windows.Forms.Button()
        Me.CheckBox102 = New System.Windows.Forms.CheckBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.CheckBox101 = New System.Windows.Forms.CheckBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.CheckBox100 = New System.Windows.Forms.CheckBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.CheckBox85 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox72 = New System.Windows.Forms.CheckBox()
        Me.Button44 = New System.Windows.Forms.Button()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Button43 = New System.Windows.Forms.Button()
        Me.Button42 = New System.Windows.Forms.Button()
        Me.Button41 = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CheckBox25 = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.AlertWindow1 = New Youryella.Windows.Forms.AlertWindow()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip5 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.経過時間表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.現在時刻表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.右側を消すToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.ContextMenuStrip7 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.twitterpost = New System.Windows.Forms.ToolStripMenuItem()
        Me.URLを短縮するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.貼り付けToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.切り取りToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.すべてを選択ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.元に戻すToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.常にpermToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Button59 = New System.Windows.Forms.Button()
        Me.Button58 = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.色をつけるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.名前をつけるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.メモを追加ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MEMO1ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MEMO2ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.コメントをコピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IDをコピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IDから名前を取得ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ユーザーページを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.動画を再生するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.メインToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.メイン音のみToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.サブToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.サブ音のみToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.動画プレビューで見る = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.外部用約512384ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.外部用約320240ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.常に新しいウィンドで開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YoutubeプレビューToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.約512384ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.約320240ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.とりあえずマイリストToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.URLを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.アンケートに答えるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.運営コマンドToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopSubToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SwpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.コメント表示位置ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.上のみToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.下のみToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.上下ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.裏流しToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.通常ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NGユーザーと追加ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NwayローカルNGに追加 = New System.Windows.Forms.ToolStripMenuItem()
        Me.このユーザの放送内コメントToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.運営権限付与ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ＢＳＰコメントToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BSP付与ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BSP剥奪ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.運営コメントToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.付与ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.剥奪ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.フォント設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.デフォルトに戻すToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.設定ダイアログToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.表示するビューToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MessageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IDNAMEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TIMEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NAMEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Memo1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Memo2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AxWindowsMediaPlayer1 = New AxWMPLib.AxWindowsMediaPlayer()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker3 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker4 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker5 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker6 = New System.ComponentModel.BackgroundWorker()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBox32 = New System.Windows.Forms.CheckBox()
        Me.CheckBox35 = New System.Windows.Forms.CheckBox()
        Me.CheckBox36 = New System.Windows.Forms.CheckBox()
        Me.CheckBox50 = New System.Windows.Forms.CheckBox()
        Me.CheckBox53 = New System.Windows.Forms.CheckBox()
        Me.CheckBox54 = New System.Windows.Forms.CheckBox()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.BSPCOME = New System.Windows.Forms.TextBox()
        Me.BSPNAMETEXT = New System.Windows.Forms.TextBox()
        Me.BSPComboBox = New System.Windows.Forms.ComboBox()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip4 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.放送詳細表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.市場表示編集不可ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.放送詳細変更ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.広告をするToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Button63 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.アラート連携にするToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.コミュに参加するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.コミュを退会するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.アラート連携リストに追加ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.CheckBox26 = New System.Windows.Forms.CheckBox()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.CheckBox27 = New System.Windows.Forms.CheckBox()
        Me.AxWindowsMediaPlayer2 = New AxWMPLib.AxWindowsMediaPlayer()
        Me.aiconfig = New System.Windows.Forms.TextBox()
        Me.tomoeconfig = New System.Windows.Forms.TextBox()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.CheckBox29 = New System.Windows.Forms.CheckBox()
        Me.TabPage15 = New System.Windows.Forms.TabPage()
        Me.CheckBox30 = New System.Windows.Forms.CheckBox()
        Me.CheckBox31 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.CheckBox33 = New System.Windows.Forms.CheckBox()
        Me.CheckBox34 = New System.Windows.Forms.CheckBox()
        Me.TabPage16 = New System.Windows.Forms.TabPage()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.CheckBox37 = New System.Windows.Forms.CheckBox()
        Me.CheckBox38 = New System.Windows.Forms.CheckBox()
        Me.TabPage17 = New System.Windows.Forms.TabPage()
        Me.CheckBox39 = New System.Windows.Forms.CheckBox()
        Me.CheckBox40 = New System.Windows.Forms.CheckBox()
        Me.CheckBox41 = New System.Windows.Forms.CheckBox()
        Me.CheckBox42 = New System.Windows.Forms.CheckBox()
        Me.CheckBox43 = New System.Windows.Forms.CheckBox()
        Me.TabPage18 = New System.Windows.Forms.TabPage()
        Me.TabControl5 = New System.Windows.Forms.TabControl()
        Me.TabPage19 = New System.Windows.Forms.TabPage()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.Button35 = New System.Windows.Forms.Button()
        Me.CheckBox44 = New System.Windows.Forms.CheckBox()
        Me.CheckBox45 = New System.Windows.Forms.CheckBox()
        Me.TabPage20 = New System.Windows.Forms.TabPage()
        Me.Button36 = New System.Windows.Forms.Button()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TabPage21 = New System.Windows.Forms.TabPage()
        Me.TabPage22 = New System.Windows.Forms.TabPage()
        Me.TabPage23 = New System.Windows.Forms.TabPage()
        Me.CheckBox48 = New System.Windows.Forms.CheckBox()
        Me.CheckBox49 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.CheckBox51 = New System.Windows.Forms.CheckBox()
        Me.CheckBox52 = New System.Windows.Forms.CheckBox()
        Me.TabPage24 = New System.Windows.Forms.TabPage()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.Button38 = New System.Windows.Forms.Button()
        Me.Button39 = New System.Windows.Forms.Button()
        Me.CheckBox55 = New System.Windows.Forms.CheckBox()
        Me.CheckBox56 = New System.Windows.Forms.CheckBox()
        Me.TabPage25 = New System.Windows.Forms.TabPage()
        Me.CheckBox57 = New System.Windows.Forms.CheckBox()
        Me.CheckBox58 = New System.Windows.Forms.CheckBox()
        Me.CheckBox59 = New System.Windows.Forms.CheckBox()
        Me.CheckBox60 = New System.Windows.Forms.CheckBox()
        Me.CheckBox61 = New System.Windows.Forms.CheckBox()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.CheckBox62 = New System.Windows.Forms.CheckBox()
        Me.TabPage26 = New System.Windows.Forms.TabPage()
        Me.TabControl6 = New System.Windows.Forms.TabControl()
        Me.TabPage30 = New System.Windows.Forms.TabPage()
        Me.AxWindowsMediaPlayer3 = New AxWMPLib.AxWindowsMediaPlayer()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.housousyou = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.ownercontext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.放送者のユーザーページToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip3 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.brocombocontext.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.hyou.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage34.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.bouyomi.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.TabPage27.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.TabPage28.SuspendLayout()
        Me.TabPage29.SuspendLayout()
        Me.TabPage31.SuspendLayout()
        Me.TabPage35.SuspendLayout()
        Me.TabPage33.SuspendLayout()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage32.SuspendLayout()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage36.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage42.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        CType(Me.TrackBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabControl7.SuspendLayout()
        Me.TabPage37.SuspendLayout()
        Me.TabPage39.SuspendLayout()
        CType(Me.TrackBar4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage40.SuspendLayout()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage41.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage38.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip5.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ContextMenuStrip7.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.AxWindowsMediaPlayer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.ContextMenuStrip4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip3.SuspendLayout()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxWindowsMediaPlayer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage15.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage16.SuspendLayout()
        Me.TabPage17.SuspendLayout()
        Me.TabPage18.SuspendLayout()
        Me.TabControl5.SuspendLayout()
        Me.TabPage19.SuspendLayout()
        Me.TabPage20.SuspendLayout()
        Me.TabPage23.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage24.SuspendLayout()
        Me.TabPage25.SuspendLayout()
        Me.TabPage26.SuspendLayout()
        Me.TabControl6.SuspendLayout()
        CType(Me.AxWindowsMediaPlayer3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ownercontext.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.TextBox1.ContextMenuStrip = Me.ContextMenuStrip2
        Me.TextBox1.Location = New System.Drawing.Point(282, 3)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(99, 19)
        Me.TextBox1.TabIndex = 1
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.貼り付けて接続ToolStripMenuItem, Me.コピーToolStripMenuItem, Me.IDコピーToolStripMenuItem, Me.URLコぷーToolStripMenuItem, Me.貼り付けToolStripMenuItem, Me.切り取りToolStripMenuItem, Me.すべて選択ToolStripMenuItem, Me.マイページから放送中一覧ToolStripMenuItem, Me.NsenToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(197, 202)
        Me.貼り付けて接続ToolStripMenuItem.Name = "貼り付けて接続ToolStripMenuItem"
        Me.貼り付けて接続ToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.貼り付けて接続ToolStripMenuItem.Text = "貼り付けて接続"
        Me.コピーToolStripMenuItem.Name = "コピーToolStripMenuItem"
        Me.コピーToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.コピーToolStripMenuItem.Text = "コピー"
        Me.IDコピーToolStripMenuItem.Name = "IDコピーToolStripMenuItem"
        Me.IDコピーToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.IDコピーToolStripMenuItem.Text = "IDコピー"
        Me.URLコぷーToolStripMenuItem.Name = "URLコぷーToolStripMenuItem"
        Me.URLコぷーToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.URLコぷーToolStripMenuItem.Text = "URLでコピー"
        Me.貼り付けToolStripMenuItem.Name = "貼り付けToolStripMenuItem"
        Me.貼り付けToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.貼り付けToolStripMenuItem.Text = "貼り付け"
        Me.切り取りToolStripMenuItem.Name = "切り取りToolStripMenuItem"
        Me.切り取りToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.切り取りToolStripMenuItem.Text = "切り取り"
        Me.すべて選択ToolStripMenuItem.Name = "すべて選択ToolStripMenuItem"
        Me.すべて選択ToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.すべて選択ToolStripMenuItem.Text = "すべて選択"
        Me.マイページから放送中一覧ToolStripMenuItem.Name = "マイページから放送中一覧ToolStripMenuItem"
        Me.マイページから放送中一覧ToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.マイページから放送中一覧ToolStripMenuItem.Text = "マイページから放送中一覧"
        Me.NsenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VocaloidToolStripMenuItem, Me.TohoToolStripMenuItem, Me.NicoindiesToolStripMenuItem, Me.SingToolStripMenuItem, Me.PlayToolStripMenuItem1, Me.PVToolStripMenuItem, Me.HotaruToolStripMenuItem, Me.AllgenreToolStripMenuItem})
        Me.NsenToolStripMenuItem.Name = "NsenToolStripMenuItem"
        Me.NsenToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.NsenToolStripMenuItem.Text = "Nsen"
        Me.NsenToolStripMenuItem.Visible = False
        Me.VocaloidToolStripMenuItem.Name = "VocaloidToolStripMenuItem"
        Me.VocaloidToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.VocaloidToolStripMenuItem.Text = "ch01VOCALOID"
        Me.TohoToolStripMenuItem.Name = "TohoToolStripMenuItem"
        Me.TohoToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.TohoToolStripMenuItem.Text = "ch02東方"
        Me.NicoindiesToolStripMenuItem.Name = "NicoindiesToolStripMenuItem"
        Me.NicoindiesToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.NicoindiesToolStripMenuItem.Text = "ch03ニコニコインディーズ"
        Me.SingToolStripMenuItem.Name = "SingToolStripMenuItem"
        Me.SingToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.SingToolStripMenuItem.Text = "ch04歌ってみた"
        Me.PlayToolStripMenuItem1.Name = "PlayToolStripMenuItem1"
        Me.PlayToolStripMenuItem1.Size = New System.Drawing.Size(183, 22)
        Me.PlayToolStripMenuItem1.Text = "ch05演奏してみた"
        Me.PVToolStripMenuItem.Name = "PVToolStripMenuItem"
        Me.PVToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.PVToolStripMenuItem.Text = "ch05PV"
        Me.HotaruToolStripMenuItem.Name = "HotaruToolStripMenuItem"
        Me.HotaruToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.HotaruToolStripMenuItem.Text = "ch99蛍の光"
        Me.AllgenreToolStripMenuItem.Name = "AllgenreToolStripMenuItem"
        Me.AllgenreToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.AllgenreToolStripMenuItem.Text = "ch00オールジャンル"
        Me.Button1.Location = New System.Drawing.Point(386, 2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(48, 20)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "接続"
        Me.Button1.UseVisualStyleBackColor = True
        Me.ComboBox1.ContextMenuStrip = Me.brocombocontext
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(43, 5)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(123, 20)
        Me.ComboBox1.TabIndex = 3
        Me.brocombocontext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.クッキー削除ToolStripMenuItem})
        Me.brocombocontext.Name = "brocombocontext"
        Me.brocombocontext.Size = New System.Drawing.Size(130, 26)
        Me.クッキー削除ToolStripMenuItem.Name = "クッキー削除ToolStripMenuItem"
        Me.クッキー削除ToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.クッキー削除ToolStripMenuItem.Text = "クッキー削除"
        Me.ColorDialog1.AnyColor = True
        Me.ColorDialog1.Color = System.Drawing.Color.White
        Me.ColorDialog1.FullOpen = True
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 24)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "ブラウザ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　選択"
        Me.Label2.AutoSize = True
        Me.Label2.ContextMenuStrip = Me.ContextMenuStrip6
        Me.Label2.Location = New System.Drawing.Point(228, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "放送番号"
        Me.ContextMenuStrip6.Name = "ContextMenuStrip6"
        Me.ContextMenuStrip6.Size = New System.Drawing.Size(61, 4)
        Me.GroupBox1.Controls.Add(Me.Panel5)
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 362)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(995, 164)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.Panel5.Controls.Add(Me.Button74)
        Me.Panel5.Controls.Add(Me.Button73)
        Me.Panel5.Controls.Add(Me.Button72)
        Me.Panel5.Controls.Add(Me.Button71)
        Me.Panel5.Controls.Add(Me.Button70)
        Me.Panel5.Controls.Add(Me.Button15)
        Me.Panel5.Controls.Add(Me.Button56)
        Me.Panel5.Controls.Add(Me.Button55)
        Me.Panel5.Controls.Add(Me.Button54)
        Me.Panel5.Controls.Add(Me.Button75)
        Me.Panel5.Controls.Add(Me.Button53)
        Me.Panel5.Controls.Add(Me.TabControl2)
        Me.Panel5.Controls.Add(Me.Button23)
        Me.Panel5.Controls.Add(Me.Button17)
        Me.Panel5.Location = New System.Drawing.Point(515, 8)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(467, 150)
        Me.Panel5.TabIndex = 36
        Me.Button74.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button74.Location = New System.Drawing.Point(428, 54)
        Me.Button74.Name = "Button74"
        Me.Button74.Size = New System.Drawing.Size(29, 18)
        Me.Button74.TabIndex = 64
        Me.Button74.Text = "H"
        Me.Button74.UseVisualStyleBackColor = True
        Me.Button73.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button73.Location = New System.Drawing.Point(396, 54)
        Me.Button73.Name = "Button73"
        Me.Button73.Size = New System.Drawing.Size(29, 18)
        Me.Button73.TabIndex = 63
        Me.Button73.Text = "G"
        Me.Button73.UseVisualStyleBackColor = True
        Me.Button72.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button72.Location = New System.Drawing.Point(364, 54)
        Me.Button72.Name = "Button72"
        Me.Button72.Size = New System.Drawing.Size(29, 18)
        Me.Button72.TabIndex = 62
        Me.Button72.Text = "F"
        Me.Button72.UseVisualStyleBackColor = True
        Me.Button71.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button71.Location = New System.Drawing.Point(403, 75)
        Me.Button71.Name = "Button71"
        Me.Button71.Size = New System.Drawing.Size(50, 18)
        Me.Button71.TabIndex = 61
        Me.Button71.Text = "全部"
        Me.Button71.UseVisualStyleBackColor = True
        Me.Button70.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button70.Location = New System.Drawing.Point(428, 32)
        Me.Button70.Name = "Button70"
        Me.Button70.Size = New System.Drawing.Size(29, 18)
        Me.Button70.TabIndex = 60
        Me.Button70.Text = "E"
        Me.Button70.UseVisualStyleBackColor = True
        Me.Button15.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button15.Location = New System.Drawing.Point(396, 32)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(29, 18)
        Me.Button15.TabIndex = 59
        Me.Button15.Text = "D"
        Me.Button15.UseVisualStyleBackColor = True
        Me.Button56.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button56.Location = New System.Drawing.Point(364, 32)
        Me.Button56.Name = "Button56"
        Me.Button56.Size = New System.Drawing.Size(29, 18)
        Me.Button56.TabIndex = 58
        Me.Button56.Text = "C"
        Me.Button56.UseVisualStyleBackColor = True
        Me.Button55.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button55.Location = New System.Drawing.Point(428, 10)
        Me.Button55.Name = "Button55"
        Me.Button55.Size = New System.Drawing.Size(29, 18)
        Me.Button55.TabIndex = 57
        Me.Button55.Text = "B"
        Me.Button55.UseVisualStyleBackColor = True
        Me.Button54.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button54.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button54.Location = New System.Drawing.Point(396, 10)
        Me.Button54.Name = "Button54"
        Me.Button54.Size = New System.Drawing.Size(29, 18)
        Me.Button54.TabIndex = 56
        Me.Button54.Text = "A"
        Me.Button54.UseVisualStyleBackColor = True
        Me.Button75.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button75.Location = New System.Drawing.Point(364, 75)
        Me.Button75.Name = "Button75"
        Me.Button75.Size = New System.Drawing.Size(29, 18)
        Me.Button75.TabIndex = 63
        Me.Button75.Text = "I"
        Me.Button75.UseVisualStyleBackColor = True
        Me.Button53.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button53.Location = New System.Drawing.Point(364, 10)
        Me.Button53.Name = "Button53"
        Me.Button53.Size = New System.Drawing.Size(29, 18)
        Me.Button53.TabIndex = 55
        Me.Button53.Text = "アリーナ"
        Me.Button53.UseVisualStyleBackColor = True
        Me.TabControl2.Controls.Add(Me.hyou)
        Me.TabControl2.Controls.Add(Me.TabPage34)
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Controls.Add(Me.bouyomi)
        Me.TabControl2.Controls.Add(Me.TabPage10)
        Me.TabControl2.Controls.Add(Me.TabPage27)
        Me.TabControl2.Controls.Add(Me.TabPage32)
        Me.TabControl2.Controls.Add(Me.TabPage36)
        Me.TabControl2.Location = New System.Drawing.Point(5, 4)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(353, 144)
        Me.TabControl2.TabIndex = 54
        Me.hyou.Controls.Add(Me.oidasicheck)
        Me.hyou.Controls.Add(Me.Label37)
        Me.hyou.Controls.Add(Me.ComboBox11)
        Me.hyou.Controls.Add(Me.CheckBox90)
        Me.hyou.Controls.Add(Me.CheckBox89)
        Me.hyou.Controls.Add(Me.CheckBox74)
        Me.hyou.Controls.Add(Me.CheckBox66)
        Me.hyou.Controls.Add(Me.Button45)
        Me.hyou.Controls.Add(Me.Button40)
        Me.hyou.Controls.Add(Me.CheckBox63)
        Me.hyou.Controls.Add(Me.CheckBox28)
        Me.hyou.Controls.Add(Me.CheckBox2)
        Me.hyou.Controls.Add(Me.NumericUpDown1)
        Me.hyou.Controls.Add(Me.Label3)
        Me.hyou.Controls.Add(Me.CheckBox16)
        Me.hyou.Controls.Add(Me.CheckBox9)
        Me.hyou.Controls.Add(Me.logsavecheck)
        Me.hyou.Controls.Add(Me.CheckBox94)
        Me.hyou.Location = New System.Drawing.Point(4, 22)
        Me.hyou.Name = "hyou"
        Me.hyou.Padding = New System.Windows.Forms.Padding(3)
        Me.hyou.Size = New System.Drawing.Size(345, 118)
        Me.hyou.TabIndex = 1
        Me.hyou.Text = "表示&過去ログ"
        Me.hyou.UseVisualStyleBackColor = True
        Me.oidasicheck.AutoSize = True
        Me.oidasicheck.Location = New System.Drawing.Point(186, 67)
        Me.oidasicheck.Name = "oidasicheck"
        Me.oidasicheck.Size = New System.Drawing.Size(154, 16)
        Me.oidasicheck.TabIndex = 70
        Me.oidasicheck.Text = "追出しコマンドを表示しない"
        Me.oidasicheck.UseVisualStyleBackColor = True
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(203, 86)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(69, 12)
        Me.Label37.TabIndex = 68
        Me.Label37.Text = "NG共有機能"
        Me.ComboBox11.FormattingEnabled = True
        Me.ComboBox11.Items.AddRange(New Object() {"無", "弱", "中", "強"})
        Me.ComboBox11.Location = New System.Drawing.Point(278, 83)
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.Size = New System.Drawing.Size(40, 20)
        Me.ComboBox11.TabIndex = 67
        Me.ComboBox11.Text = "無"
        Me.CheckBox90.AutoSize = True
        Me.CheckBox90.Location = New System.Drawing.Point(3, 84)
        Me.CheckBox90.Name = "CheckBox90"
        Me.CheckBox90.Size = New System.Drawing.Size(185, 16)
        Me.CheckBox90.TabIndex = 66
        Me.CheckBox90.Text = "コメントダブルクリックで色をつけない" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CheckBox90.UseVisualStyleBackColor = True
        Me.CheckBox89.AutoSize = True
        Me.CheckBox89.Location = New System.Drawing.Point(3, 70)
        Me.CheckBox89.Name = "CheckBox89"
        Me.CheckBox89.Size = New System.Drawing.Size(178, 16)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
    End Sub

End Class
