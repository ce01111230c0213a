' Stand-in for the Janus grid (Janus.Windows.GridEX): an unbound, hierarchical GridEX shown as one flat
' DataGridView (each child row under its parent, its level in the first column, the grid's columns the
' union of all tables' columns by key), its drop-down lists, and GridEXPrintDocument, which prints it.
' Keys of cells, columns and drop-downs are matched ignoring case.
'
' DesignTimeLayout.LayoutString is this stand-in's own XML:
'   <GridEXLayout>
'     <RootTable Key="k"> <Column .../>... <ChildTable Key="k"> <Column .../>... <ChildTable>...</ChildTable> </ChildTable> </RootTable>
'     <DropDown Key="k"> <Column Key="k"/>... </DropDown>...
'   </GridEXLayout>
'   Column: Key, Caption (default Key), Type Text|Number|CheckBox|DropDown|Link (default Text),
'   DropDown (key of the list of a DropDown column), Visible (default True), Width (default 100).
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Xml.Linq

Namespace Janus.Windows.GridEX

    Public Enum VisualStyle
        Office2007
    End Enum
    Public Enum TextAlignment
        Near
        Far
    End Enum
    Public Enum NumericEditValueType
        [Decimal]
        Int32
    End Enum
    Public Enum InheritableBoolean
        [True]
        [False]
    End Enum
    Public Enum BoundMode
        Bound
        Unbound
    End Enum
    Public Enum TotalRowPosition
        BottomFixed
    End Enum
    Public Enum UpdateMode
        CellUpdate
    End Enum
    Public Enum EnterKeyBehavior
        None
    End Enum
    Public Enum FilterRowButtonStyle
        ConditionOperatorDropDown
    End Enum
    Public Enum FilterRowUpdateMode
        WhenValueChanges
    End Enum
    Public Enum FitColumnsMode
        SizingColumns
    End Enum
    Public Enum RowType
        Record
    End Enum
    Public Enum RowCheckState
        Unchecked
    End Enum

    Friend Enum TipoColonna
        Text
        Number
        CheckBox
        DropDown
        Link
    End Enum

    Public Class GridEXLayout
        Public Property LayoutString As String
    End Class

    Public Class GridEXFormatStyle
        Public Sub New()
        End Sub

        Public Sub New(ByVal style As GridEXFormatStyle)
            If style IsNot Nothing Then ForeColor = style.ForeColor
        End Sub

        ''' <summary>
        ''' Only the fore color is kept and applied, while Janus's GridEXFormatStyle also carries
        ''' back color and font settings.
        ''' </summary>
        Public Property ForeColor As Color
    End Class

    Public Class GridEXColumn
        Friend ReadOnly Caption As String
        Friend ReadOnly Tipo As TipoColonna
        Friend ReadOnly DropDown As String
        Friend ReadOnly Visibile As Boolean
        Friend ReadOnly Larghezza As Integer

        Friend Sub New(ByVal el As XElement)
            Key = CStr(el.Attribute("Key"))
            Caption = If(CStr(el.Attribute("Caption")), Key)
            Tipo = CType([Enum].Parse(GetType(TipoColonna), If(CStr(el.Attribute("Type")), "Text"), True), TipoColonna)
            DropDown = CStr(el.Attribute("DropDown"))
            Visibile = If(CStr(el.Attribute("Visible")), "True").ToLower <> "false"
            Larghezza = If(el.Attribute("Width") Is Nothing, 100, CInt(el.Attribute("Width")))
        End Sub

        Public Property Key As String
        Public Property CellStyle As New GridEXFormatStyle
    End Class

    Public Class GridEXColumnCollection
        Inherits Collection(Of GridEXColumn)
    End Class

    Public Class GridEXTable
        Private ReadOnly mColonne As New GridEXColumnCollection
        Private ReadOnly mFiglie As New GridEXTableCollection

        Friend Sub New(ByVal el As XElement)
            If el Is Nothing Then Return
            For Each Colonna As XElement In el.Elements("Column")
                mColonne.Add(New GridEXColumn(Colonna))
            Next
            For Each Figlia As XElement In el.Elements("ChildTable")
                mFiglie.Add(New GridEXTable(Figlia))
            Next
        End Sub

        Public ReadOnly Property Columns As GridEXColumnCollection
            Get
                Return mColonne
            End Get
        End Property

        Public ReadOnly Property ChildTables As GridEXTableCollection
            Get
                Return mFiglie
            End Get
        End Property
    End Class

    Public Class GridEXTableCollection
        Inherits Collection(Of GridEXTable)
    End Class

    Public Class GridEXCell
        Private ReadOnly mColonna As GridEXColumn
        Private ReadOnly mRiga As GridEXRow
        Private mValore As Object
        Private mTesto As Object
        Private mStile As GridEXFormatStyle

        Friend Sub New(ByVal riga As GridEXRow, ByVal colonna As GridEXColumn)
            mRiga = riga
            mColonna = colonna
        End Sub

        Public Property Value As Object
            Get
                Return mValore
            End Get
            Set(ByVal value As Object)
                ImpostaValore(value)
                mRiga.Ridisegna()
            End Set
        End Property

        ''' <summary>The text shown: the one set, or else the value's.</summary>
        Public Property Text As Object
            Get
                Return If(mTesto, Convert.ToString(mValore))
            End Get
            Set(ByVal value As Object)
                mTesto = value
            End Set
        End Property

        Public ReadOnly Property Column As GridEXColumn
            Get
                Return mColonna
            End Get
        End Property

        Public Property FormatStyle As GridEXFormatStyle
            Get
                Return mStile
            End Get
            Set(ByVal value As GridEXFormatStyle)
                mStile = value
                mRiga.Ridisegna()
            End Set
        End Property

        ''' <summary>Writes the value without asking the grid to show it again (edits made in the grid).</summary>
        Friend Sub ImpostaValore(ByVal valore As Object)
            mValore = valore
            mTesto = Nothing
        End Sub
    End Class

    Public Class GridEXCellCollection
        Private ReadOnly mCelle As New List(Of GridEXCell)

        Friend Sub New(ByVal riga As GridEXRow, ByVal tabella As GridEXTable)
            For Each Colonna As GridEXColumn In tabella.Columns
                mCelle.Add(New GridEXCell(riga, Colonna))
            Next
        End Sub

        ''' <summary>The cell of the column with that key (any case), or Nothing.</summary>
        Default Public ReadOnly Property Item(ByVal key As String) As GridEXCell
            Get
                Return mCelle.Find(Function(C) String.Equals(C.Column.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXCell
            Get
                Return mCelle(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mCelle.Count
            End Get
        End Property
    End Class

    Public Class GridEXRow
        Private ReadOnly mGriglia As GridEX
        Private ReadOnly mPadre As GridEXRow
        Private ReadOnly mContenitore As List(Of GridEXRow)
        Private ReadOnly mCelle As GridEXCellCollection
        Friend ReadOnly Figli As New List(Of GridEXRow)

        ''' <summary>A row of the table, in the list contenitore; griglia is Nothing for a drop-down's row.</summary>
        Friend Sub New(ByVal griglia As GridEX, ByVal tabella As GridEXTable, ByVal padre As GridEXRow, ByVal contenitore As List(Of GridEXRow))
            mGriglia = griglia
            mPadre = padre
            mContenitore = contenitore
            mCelle = New GridEXCellCollection(Me, tabella)
            contenitore.Add(Me)
        End Sub

        Public ReadOnly Property Cells As GridEXCellCollection
            Get
                Return mCelle
            End Get
        End Property

        ' Values are written at once, so editing needs no bracket.
        Public Sub BeginEdit()
        End Sub

        Public Sub EndEdit()
        End Sub

        ''' <summary>Removes the row and its child rows.</summary>
        Public Sub Delete()
            mContenitore.Remove(Me)
            If mGriglia IsNot Nothing Then mGriglia.Invalida()
        End Sub

        ''' <summary>Index in the grid's shown (flattened) list of rows.</summary>
        Public ReadOnly Property Position As Integer
            Get
                If mGriglia Is Nothing Then Return mContenitore.IndexOf(Me)
                Return mGriglia.Elenco.IndexOf(Me)
            End Get
        End Property

        ''' <summary>Index among the rows of the same parent.</summary>
        Public ReadOnly Property RowIndex As Integer
            Get
                Return mContenitore.IndexOf(Me)
            End Get
        End Property

        Public ReadOnly Property RowType As RowType
            Get
                ' Always Record here, whereas Janus's grid also has rows of other types, such as
                ' group headers and the total row.
                Return RowType.Record
            End Get
        End Property

        Public Property CheckState As RowCheckState

        Public ReadOnly Property Parent As GridEXRow
            Get
                Return mPadre
            End Get
        End Property

        Public Function GetChildRows() As GridEXRow()
            Return Figli.ToArray
        End Function

        Friend ReadOnly Property Livello As Integer
            Get
                Return If(mPadre Is Nothing, 0, mPadre.Livello + 1)
            End Get
        End Property

        Friend Sub Ridisegna()
            If mGriglia IsNot Nothing Then mGriglia.Ridisegna()
        End Sub
    End Class

    Public Class GridEXSelectedItem
        Private ReadOnly mRiga As GridEXRow

        Friend Sub New(ByVal riga As GridEXRow)
            mRiga = riga
        End Sub

        Public Function GetRow() As GridEXRow
            Return mRiga
        End Function
    End Class

    Public Class GridEXSelectedItemCollection
        Private ReadOnly mRighe As New List(Of GridEXRow)
        Private ReadOnly mTrova As Func(Of Integer, GridEXRow)

        ''' <summary>trova gives the row at a position (and, for a grid, makes it the current one).</summary>
        Friend Sub New(ByVal trova As Func(Of Integer, GridEXRow))
            mTrova = trova
        End Sub

        ''' <summary>Throws when there is no such selected item.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXSelectedItem
            Get
                Return New GridEXSelectedItem(mRighe(index))
            End Get
        End Property

        Public Sub Clear()
            mRighe.Clear()
        End Sub

        Public Sub Add(ByVal position As Integer)
            Dim Riga As GridEXRow = mTrova(position)
            If Riga IsNot Nothing AndAlso Not mRighe.Contains(Riga) Then mRighe.Add(Riga)
        End Sub

        ''' <summary>Makes riga the only selected row (none when Nothing).</summary>
        Friend Sub Imposta(ByVal riga As GridEXRow)
            mRighe.Clear()
            If riga IsNot Nothing Then mRighe.Add(riga)
        End Sub
    End Class

    ''' <summary>The list of a DropDown column: its rows, as the program fills them.</summary>
    Public Class GridEXDropDown
        Friend ReadOnly Key As String
        Friend ReadOnly Tabella As GridEXTable
        Friend ReadOnly Righe As New List(Of GridEXRow)
        Private ReadOnly mSelezione As GridEXSelectedItemCollection

        Friend Sub New(ByVal el As XElement)
            Key = CStr(el.Attribute("Key"))
            Tabella = New GridEXTable(el)
            mSelezione = New GridEXSelectedItemCollection(Function(P) Righe(P))
        End Sub

        Public Sub ClearItems()
            Righe.Clear()
        End Sub

        Public Function AddItem() As GridEXRow
            Return New GridEXRow(Nothing, Tabella, Nothing, Righe)
        End Function

        Public ReadOnly Property SelectedItems As GridEXSelectedItemCollection
            Get
                Return mSelezione
            End Get
        End Property

        ''' <summary>The values of the first column, which a DropDown cell offers.</summary>
        Friend Function Voci() As List(Of Object)
            Return Righe.Where(Function(R) R.Cells.Count > 0).Select(Function(R) R.Cells(0).Value).ToList
        End Function
    End Class

    Public Class GridEXDropDownCollection
        Friend ReadOnly Elenco As New List(Of GridEXDropDown)

        Default Public ReadOnly Property Item(ByVal key As String) As GridEXDropDown
            Get
                Return Elenco.Find(Function(D) String.Equals(D.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXDropDown
            Get
                Return Elenco(index)
            End Get
        End Property
    End Class

    Public Class DropDownHideEventArgs
        Inherits ColumnActionEventArgs

        Friend Sub New(ByVal colonna As GridEXColumn)
            MyBase.New(colonna)
        End Sub
    End Class

    Public Class ColumnActionEventArgs
        Inherits EventArgs

        Private ReadOnly mColonna As GridEXColumn

        Friend Sub New(ByVal colonna As GridEXColumn)
            mColonna = colonna
        End Sub

        Public ReadOnly Property Column As GridEXColumn
            Get
                Return mColonna
            End Get
        End Property
    End Class

    Public Class RowLoadEventArgs
        Inherits EventArgs

        Private ReadOnly mRiga As GridEXRow

        Friend Sub New(ByVal riga As GridEXRow)
            mRiga = riga
        End Sub

        Public ReadOnly Property Row As GridEXRow
            Get
                Return mRiga
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The grid. Rows are kept here (top rows, each with its child rows) and shown in the inner
    ''' DataGridView, rebuilt after changes (at once when asked for, otherwise when the program is idle).
    ''' Grid column i + 1 shows the union column i; column 0 shows each row's level.
    ''' </summary>
    Public Class GridEX
        Inherits Control
        Implements ISupportInitialize

        Private WithEvents Vista As New DataGridView
        Private mLayout As GridEXLayout
        Private mRadice As New GridEXTable(Nothing)
        Private mDropDowns As New GridEXDropDownCollection
        Private ReadOnly mSelezione As GridEXSelectedItemCollection
        Private ReadOnly mRighe As New List(Of GridEXRow)
        Private mColonne As New List(Of GridEXColumn)
        Private mElenco As List(Of GridEXRow)
        Private mColonnaCorrente As GridEXColumn
        Private mVistaValida As Boolean = True
        Private mRinviata As Boolean
        Private mMostrando As Boolean

        Public Event DropDownHide(ByVal sender As Object, ByVal e As DropDownHideEventArgs)
        Public Event CellUpdated(ByVal sender As Object, ByVal e As ColumnActionEventArgs)
        Public Event FormattingRow(ByVal sender As Object, ByVal e As RowLoadEventArgs)
        Public Event LinkClicked(ByVal sender As Object, ByVal e As ColumnActionEventArgs)

        Public Sub New()
            mSelezione = New GridEXSelectedItemCollection(
                Function(P)
                    Row = P
                    Return GetRow(P)
                End Function)
            Vista.Dock = DockStyle.Fill
            Vista.AllowUserToAddRows = False
            Vista.AllowUserToDeleteRows = False
            Vista.AllowUserToResizeRows = False
            Vista.RowHeadersVisible = False
            Vista.MultiSelect = False
            Vista.BackgroundColor = SystemColors.Window
            Controls.Add(Vista)
        End Sub

        ''' <summary>
        ''' These properties are only stored, and the shown grid does not change with them, whereas
        ''' Janus's GridEX shows, for instance, a group-by box, a total row, a record navigator or
        ''' alternating row colors when they are set.
        ''' </summary>
        Public Property AllowDelete As InheritableBoolean
        ''' <summary>False makes the cells read-only (links still work).</summary>
        Public Property AllowEdit As InheritableBoolean
            Get
                Return If(Vista.ReadOnly, InheritableBoolean.False, InheritableBoolean.True)
            End Get
            Set(ByVal value As InheritableBoolean)
                Vista.ReadOnly = (value = InheritableBoolean.False)
            End Set
        End Property
        Public Property AllowColumnDrag As Boolean
        Public Property AlternatingColors As Boolean
        Public Property BoundMode As BoundMode
        Public Property CenterSingleCard As Boolean
        Public Property ColumnAutoResize As Boolean
        Public Property DynamicFiltering As Boolean
        Public Property EnterKeyBehavior As EnterKeyBehavior
        Public Property FilterRowButtonStyle As FilterRowButtonStyle
        Public Property FilterRowUpdateMode As FilterRowUpdateMode
        Public Property GroupByBoxVisible As Boolean
        Public Property Hierarchical As Boolean
        Public Property RecordNavigator As Boolean
        Public Property SettingsKey As String
        Public Property TotalRow As InheritableBoolean
        Public Property TotalRowPosition As TotalRowPosition
        Public Property UpdateMode As UpdateMode
        Public Property UseCompatibleTextRendering As Boolean
        Public Property VisualStyle As VisualStyle

        ''' <summary>Setting it reads the tables, columns and drop-downs from the LayoutString.</summary>
        Public Property DesignTimeLayout As GridEXLayout
            Get
                Return mLayout
            End Get
            Set(ByVal value As GridEXLayout)
                mLayout = value
                Dim Layout As XElement = XElement.Parse(value.LayoutString)
                mRadice = New GridEXTable(Layout.Element("RootTable"))
                mDropDowns = New GridEXDropDownCollection
                For Each Elemento As XElement In Layout.Elements("DropDown")
                    mDropDowns.Elenco.Add(New GridEXDropDown(Elemento))
                Next
                mRighe.Clear()
                CostruisciColonne()
                Invalida()
            End Set
        End Property

        Public ReadOnly Property RootTable As GridEXTable
            Get
                Return mRadice
            End Get
        End Property

        Public ReadOnly Property DropDowns As GridEXDropDownCollection
            Get
                Return mDropDowns
            End Get
        End Property

        Public ReadOnly Property SelectedItems As GridEXSelectedItemCollection
            Get
                Return mSelezione
            End Get
        End Property

        ''' <summary>Number of rows shown, child rows included.</summary>
        Public ReadOnly Property RowCount As Integer
            Get
                Return Elenco.Count
            End Get
        End Property

        ''' <summary>Position of the current row, -1 when none.</summary>
        Public Property Row As Integer
            Get
                Sincronizza()
                Return If(Vista.CurrentCell Is Nothing, -1, Vista.CurrentCell.RowIndex)
            End Get
            Set(ByVal value As Integer)
                Sincronizza()
                If value >= 0 AndAlso value < Vista.Rows.Count Then Vista.CurrentCell = Vista.Rows(value).Cells(IndiceVista(mColonnaCorrente))
            End Set
        End Property

        Public Property CurrentColumn As GridEXColumn
            Get
                If Vista.CurrentCell Is Nothing OrElse Vista.CurrentCell.ColumnIndex < 1 Then Return mColonnaCorrente
                Return mColonne(Vista.CurrentCell.ColumnIndex - 1)
            End Get
            Set(ByVal value As GridEXColumn)
                mColonnaCorrente = value
                Sincronizza()
                If Vista.CurrentCell IsNot Nothing Then Vista.CurrentCell = Vista.Rows(Vista.CurrentCell.RowIndex).Cells(IndiceVista(value))
            End Set
        End Property

        Public Function AddItem() As GridEXRow
            Dim Riga As New GridEXRow(Me, mRadice, Nothing, mRighe)
            Invalida()
            Return Riga
        End Function

        Public Function AddItem(ByVal parentRow As GridEXRow, ByVal childTable As GridEXTable) As GridEXRow
            Dim Riga As New GridEXRow(Me, childTable, parentRow, parentRow.Figli)
            Invalida()
            Return Riga
        End Function

        ''' <summary>The current row, or Nothing.</summary>
        Public Function GetRow() As GridEXRow
            Sincronizza()
            Return RigaCorrente()
        End Function

        Public Function GetRow(ByVal position As Integer) As GridEXRow
            If position < 0 OrElse position >= Elenco.Count Then Return Nothing
            Return Elenco(position)
        End Function

        ''' <summary>The top rows.</summary>
        Public Function GetRows() As GridEXRow()
            Return mRighe.ToArray
        End Function

        ''' <summary>Shows the rows again, with their current values and styles.</summary>
        Public Sub Refetch()
            Mostra()
        End Sub

        Public Sub ClearItems()
            mRighe.Clear()
            Invalida()
        End Sub

        ' Child rows are always shown.
        Public Sub ExpandRecords()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>All rows, each followed by its child rows: the order in which they are shown.</summary>
        Friend Function Elenco() As List(Of GridEXRow)
            If mElenco Is Nothing Then
                mElenco = New List(Of GridEXRow)
                Appiattisci(mRighe)
            End If
            Return mElenco
        End Function

        Private Sub Appiattisci(ByVal righe As List(Of GridEXRow))
            For Each Riga As GridEXRow In righe
                mElenco.Add(Riga)
                Appiattisci(Riga.Figli)
            Next
        End Sub

        Friend Function ColonneVisibili() As List(Of GridEXColumn)
            Return mColonne.FindAll(Function(C) C.Visibile)
        End Function

        ''' <summary>The rows changed: they are shown again once the program is idle.</summary>
        Friend Sub Invalida()
            mElenco = Nothing
            Ridisegna()
        End Sub

        Friend Sub Ridisegna()
            If mMostrando Then Return
            mVistaValida = False
            If IsHandleCreated AndAlso Not mRinviata Then
                mRinviata = True
                BeginInvoke(New MethodInvoker(
                    Sub()
                        mRinviata = False
                        Sincronizza()
                    End Sub))
            End If
        End Sub

        Private Sub Sincronizza()
            If Not mVistaValida Then Mostra()
        End Sub

        ''' <summary>Runs the action once the current event is over, so that handlers may rebuild the grid.</summary>
        Private Sub Rinvia(ByVal azione As MethodInvoker)
            If IsHandleCreated Then BeginInvoke(azione) Else azione()
        End Sub

        Private Function RigaCorrente() As GridEXRow
            If Vista.CurrentCell Is Nothing Then Return Nothing
            Return CType(Vista.Rows(Vista.CurrentCell.RowIndex).Tag, GridEXRow)
        End Function

        ''' <summary>Grid column of the union column with the key of colonna, or the first shown one.</summary>
        Private Function IndiceVista(ByVal colonna As GridEXColumn) As Integer
            Dim Indice As Integer = -1
            If colonna IsNot Nothing Then Indice = mColonne.FindIndex(Function(C) String.Equals(C.Key, colonna.Key, StringComparison.OrdinalIgnoreCase))
            If Indice < 0 OrElse Not mColonne(Indice).Visibile Then Indice = mColonne.FindIndex(Function(C) C.Visibile)
            Return If(Indice < 0, 0, Indice + 1)
        End Function

        Private Sub CostruisciColonne()
            mColonne = New List(Of GridEXColumn)
            AggiungiColonne(mRadice)
            Vista.Columns.Clear()
            Vista.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "", .Width = 40, .ReadOnly = True, .Visible = mRadice.ChildTables.Count > 0})
            For Each Colonna As GridEXColumn In mColonne
                Dim Nuova As DataGridViewColumn
                Select Case Colonna.Tipo
                    Case TipoColonna.Number
                        Nuova = New DataGridViewTextBoxColumn
                        Nuova.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Nuova.DefaultCellStyle.Format = "N2"
                    Case TipoColonna.CheckBox
                        Nuova = New DataGridViewCheckBoxColumn
                    Case TipoColonna.DropDown
                        Nuova = New DataGridViewComboBoxColumn
                    Case TipoColonna.Link
                        Nuova = New DataGridViewLinkColumn With {.ReadOnly = True}
                    Case Else
                        Nuova = New DataGridViewTextBoxColumn
                End Select
                Nuova.HeaderText = Colonna.Caption
                Nuova.Width = Colonna.Larghezza
                Nuova.Visible = Colonna.Visibile
                Vista.Columns.Add(Nuova)
            Next
            For Each Colonna As DataGridViewColumn In Vista.Columns
                Colonna.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End Sub

        Private Sub AggiungiColonne(ByVal tabella As GridEXTable)
            For Each Colonna As GridEXColumn In tabella.Columns
                If Not mColonne.Exists(Function(C) String.Equals(C.Key, Colonna.Key, StringComparison.OrdinalIgnoreCase)) Then mColonne.Add(Colonna)
            Next
            For Each Figlia As GridEXTable In tabella.ChildTables
                AggiungiColonne(Figlia)
            Next
        End Sub

        ''' <summary>
        ''' Shows the rows again: grid rows are reused and only added or removed at the end, so the
        ''' current cell stays where it is (clearing the rows upsets Mono's DataGridView). An edit still
        ''' open is closed without being written: the rows' values are shown.
        ''' </summary>
        Private Sub Mostra()
            mMostrando = True
            Try
                Vista.EndEdit()
                Dim Righe As List(Of GridEXRow) = Elenco()
                While Vista.Rows.Count > Righe.Count
                    Dim Ultima As Integer = Vista.Rows.Count - 1
                    If Ultima > 0 AndAlso Vista.CurrentCell IsNot Nothing AndAlso Vista.CurrentCell.RowIndex = Ultima Then Vista.CurrentCell = Vista(Vista.CurrentCell.ColumnIndex, Ultima - 1)
                    Vista.Rows.RemoveAt(Ultima)
                End While
                If Vista.Rows.Count < Righe.Count Then Vista.Rows.Add(Righe.Count - Vista.Rows.Count)
                Dim Liste As Object()() = New Object(mColonne.Count - 1)() {}
                For I As Integer = 0 To mColonne.Count - 1
                    Dim Lista As GridEXDropDown = mDropDowns(If(mColonne(I).DropDown, ""))
                    If Lista IsNot Nothing Then Liste(I) = Lista.Voci.ToArray
                Next
                For R As Integer = 0 To Righe.Count - 1
                    Dim Riga As GridEXRow = Righe(R)
                    Dim Mostrata As DataGridViewRow = Vista.Rows(R)
                    RaiseEvent FormattingRow(Me, New RowLoadEventArgs(Riga))
                    Mostrata.Tag = Riga
                    Mostrata.Cells(0).Value = If(Riga.Livello > 0, New String(ChrW(160), 3 * (Riga.Livello - 1)) & "└", "")
                    For I As Integer = 0 To mColonne.Count - 1
                        Dim Cella As GridEXCell = Riga.Cells(mColonne(I).Key)
                        Dim Casella As DataGridViewCell = Mostrata.Cells(I + 1)
                        Dim Valore As Object = If(Cella Is Nothing, Nothing, Cella.Value)
                        Dim Colore As Color = If(Cella Is Nothing OrElse Cella.FormatStyle Is Nothing, Color.Empty, Cella.FormatStyle.ForeColor)
                        If Not Vista.Columns(I + 1).ReadOnly Then Casella.ReadOnly = Cella Is Nothing
                        If TypeOf Casella Is DataGridViewComboBoxCell Then
                            Dim Combo As DataGridViewComboBoxCell = CType(Casella, DataGridViewComboBoxCell)
                            Combo.Items.Clear()
                            If Liste(I) IsNot Nothing Then Combo.Items.AddRange(Liste(I))
                            If Valore IsNot Nothing AndAlso Not Combo.Items.Contains(Valore) Then Combo.Items.Add(Valore)
                        End If
                        If TypeOf Casella Is DataGridViewLinkCell Then
                            CType(Casella, DataGridViewLinkCell).LinkColor = If(Colore.IsEmpty, CType(Vista.Columns(I + 1), DataGridViewLinkColumn).LinkColor, Colore)
                        End If
                        Casella.Value = Valore
                        Casella.Style.ForeColor = Colore
                    Next
                Next
                mVistaValida = True
            Finally
                mMostrando = False
            End Try
            mSelezione.Imposta(RigaCorrente())
        End Sub

        ''' <summary>The row and the cell of that row shown at a grid cell, or Nothing.</summary>
        Private Function CellaA(ByVal riga As Integer, ByVal colonna As Integer) As GridEXCell
            If riga < 0 OrElse colonna < 1 Then Return Nothing
            Return CType(Vista.Rows(riga).Tag, GridEXRow).Cells(mColonne(colonna - 1).Key)
        End Function

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            Sincronizza()
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Vista.Focus()
        End Sub

        Protected Overrides Sub OnContextMenuStripChanged(ByVal e As EventArgs)
            MyBase.OnContextMenuStripChanged(e)
            Vista.ContextMenuStrip = ContextMenuStrip
        End Sub

        Private Sub Vista_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Vista.MouseDoubleClick
            OnMouseDoubleClick(e)
        End Sub

        ' A right click makes the row under the mouse the current one, for the context menu.
        Private Sub Vista_CellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles Vista.CellMouseDown
            If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Try
                    Vista.CurrentCell = Vista(e.ColumnIndex, e.RowIndex)
                Catch ex As InvalidOperationException
                End Try
            End If
        End Sub

        Private Sub Vista_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Vista.CurrentCellChanged
            If Not mMostrando Then mSelezione.Imposta(RigaCorrente())
        End Sub

        ' Check boxes and drop-down lists take the new value at once.
        Private Sub Vista_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Vista.CurrentCellDirtyStateChanged
            If Vista.IsCurrentCellDirty AndAlso (TypeOf Vista.CurrentCell Is DataGridViewCheckBoxCell OrElse TypeOf Vista.CurrentCell Is DataGridViewComboBoxCell) Then
                Vista.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End Sub

        ' Mono's drop-down editing control tells the grid of no pick, which its DataGridView then writes only
        ' when another line is clicked: the pick is written here, while its line is the current row.
        Private Sub Vista_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles Vista.EditingControlShowing
            If Not TypeOf e.Control Is ComboBox Then Return
            RemoveHandler CType(e.Control, ComboBox).SelectedIndexChanged, AddressOf Scelta
            AddHandler CType(e.Control, ComboBox).SelectedIndexChanged, AddressOf Scelta
        End Sub

        Private Sub Scelta(ByVal sender As Object, ByVal e As EventArgs)
            Dim Combo As ComboBox = CType(sender, ComboBox)
            If Vista.IsCurrentCellInEditMode AndAlso Combo.SelectedIndex >= 0 AndAlso Not Equals(Combo.SelectedItem, Vista.CurrentCell.Value) Then Vista.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        Private Sub Vista_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles Vista.CellValidating
            If Vista.IsCurrentCellInEditMode AndAlso e.ColumnIndex > 0 AndAlso mColonne(e.ColumnIndex - 1).Tipo = TipoColonna.Number Then
                Dim Testo As String = Convert.ToString(e.FormattedValue)
                e.Cancel = Testo <> "" AndAlso Not IsNumeric(Testo)
            End If
        End Sub

        ''' <summary>
        ''' An edit writes the row's cell and raises CellUpdated; a pick in a drop-down cell also
        ''' makes the picked row the list's selected item and raises DropDownHide first.
        ''' </summary>
        Private Sub Vista_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Vista.CellValueChanged
            If mMostrando Then Return
            Dim Cella As GridEXCell = CellaA(e.RowIndex, e.ColumnIndex)
            If Cella Is Nothing Then Return
            Dim Valore As Object = Vista(e.ColumnIndex, e.RowIndex).Value
            If Cella.Column.Tipo = TipoColonna.Number Then Valore = If(IsNumeric(Valore), CDec(Valore), 0D)
            Cella.ImpostaValore(Valore)
            Dim Colonna As GridEXColumn = Cella.Column
            If Colonna.Tipo = TipoColonna.DropDown AndAlso mDropDowns(Colonna.DropDown) IsNot Nothing Then
                Dim Lista As GridEXDropDown = mDropDowns(Colonna.DropDown)
                Lista.SelectedItems.Imposta(Lista.Righe.Find(Function(R) R.Cells.Count > 0 AndAlso Equals(R.Cells(0).Value, Valore)))
                Rinvia(Sub() RaiseEvent DropDownHide(Me, New DropDownHideEventArgs(Colonna)))
            End If
            Rinvia(Sub() RaiseEvent CellUpdated(Me, New ColumnActionEventArgs(Colonna)))
        End Sub

        Private Sub Vista_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Vista.CellContentClick
            Dim Cella As GridEXCell = CellaA(e.RowIndex, e.ColumnIndex)
            If Cella Is Nothing OrElse Cella.Column.Tipo <> TipoColonna.Link Then Return
            Vista.CurrentCell = Vista(e.ColumnIndex, e.RowIndex)
            Rinvia(Sub() RaiseEvent LinkClicked(Me, New ColumnActionEventArgs(Cella.Column)))
        End Sub

        ' Values the program put in a cell that the cell cannot show are shown empty.
        Private Sub Vista_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles Vista.DataError
            e.ThrowException = False
        End Sub
    End Class

    ''' <summary>
    ''' Prints the GridEX's rows as shown (child rows indented under their parent), with the column
    ''' captions, PageHeaderCenter at the top and PageFooterCenter at the foot of every page; the
    ''' shown columns are sized to the page width.
    ''' </summary>
    Public Class GridEXPrintDocument
        Inherits PrintDocument

        Private mRighe As List(Of GridEXRow)
        Private mColonne As List(Of GridEXColumn)
        Private mProssima As Integer

        ''' <summary>
        ''' These are only stored: the shown columns are always fitted to the page width and cell
        ''' backgrounds are never printed, whatever FitColumns or PrintCellBackground say, unlike
        ''' Janus's print document, which follows them.
        ''' </summary>
        Public Property CardColumnsPerPage As Integer
        Public Property ExpandFarColumn As Boolean
        Public Property FitColumns As FitColumnsMode
        Public Property GridEX As GridEX
        Public Property PrintCellBackground As Boolean
        Public Property PageHeaderCenter As String
        Public Property PageFooterCenter As String

        Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
            mRighe = New List(Of GridEXRow)(GridEX.Elenco)
            mColonne = GridEX.ColonneVisibili
            mProssima = 0
        End Sub

        Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            Dim Area As Rectangle = e.MarginBounds
            Dim G As Graphics = e.Graphics
            Dim Rientro As Integer = 12
            Using Carattere As New Font(GridEX.Font.FontFamily, GridEX.Font.Size), Grassetto As New Font(Carattere, FontStyle.Bold),
                  Centrato As New StringFormat With {.Alignment = StringAlignment.Center},
                  InCella As New StringFormat With {.Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
                Dim Alto As Single = Carattere.GetHeight(G) + 4
                G.DrawString(PageHeaderCenter, Grassetto, Brushes.Black, New RectangleF(Area.Left, Area.Top, Area.Width, Alto), Centrato)
                G.DrawString(PageFooterCenter, Carattere, Brushes.Black, New RectangleF(Area.Left, Area.Bottom - Alto, Area.Width, Alto), Centrato)

                Dim Totale As Integer = Math.Max(1, mColonne.Sum(Function(C) C.Larghezza))
                Dim Larghezze() As Single = mColonne.Select(Function(C) CSng(C.Larghezza * Area.Width / Totale)).ToArray
                Dim Y As Single = Area.Top + 2 * Alto
                Dim X As Single = Area.Left
                For I As Integer = 0 To mColonne.Count - 1
                    G.DrawString(mColonne(I).Caption, Grassetto, Brushes.Black, New RectangleF(X, Y, Larghezze(I), Alto), InCella)
                    X += Larghezze(I)
                Next
                Y += Alto
                G.DrawLine(Pens.Black, Area.Left, Y, Area.Right, Y)

                While mProssima < mRighe.Count AndAlso Y + Alto <= Area.Bottom - 2 * Alto
                    Dim Riga As GridEXRow = mRighe(mProssima)
                    X = Area.Left
                    For I As Integer = 0 To mColonne.Count - 1
                        Dim Spazio As Single = If(I = 0, Riga.Livello * Rientro, 0)
                        Dim Cella As GridEXCell = Riga.Cells(mColonne(I).Key)
                        If Cella IsNot Nothing Then
                            Dim Testo As String = Convert.ToString(Cella.Value)
                            If mColonne(I).Tipo = TipoColonna.CheckBox Then Testo = If(Testo.ToLower = "true", "X", "")
                            Dim Colore As Color = If(Cella.FormatStyle Is Nothing OrElse Cella.FormatStyle.ForeColor.IsEmpty, Color.Black, Cella.FormatStyle.ForeColor)
                            Using Pennello As New SolidBrush(Colore)
                                G.DrawString(Testo, Carattere, Pennello, New RectangleF(X + Spazio, Y, Larghezze(I) - Spazio, Alto), InCella)
                            End Using
                        End If
                        X += Larghezze(I)
                    Next
                    Y += Alto
                    G.DrawLine(Pens.LightGray, Area.Left, Y, Area.Right, Y)
                    mProssima += 1
                End While
            End Using
            e.HasMorePages = mProssima < mRighe.Count
        End Sub
    End Class

End Namespace
