Imports System.Reflection

''' <summary>
''' The control's jobs, on a form as the example host puts it.
''' </summary>
<TestFixture>
Public Class SteuerelementTests

    ''' <summary>
    ''' Connects before each test, so every control and data class sees the test database and editor
    ''' 7.
    ''' </summary>
    <SetUp>
    Public Sub Vorbereiten()
        Verbinden()
    End Sub

    <TearDown>
    Public Sub Aufraeumen()
        ' ToList takes a snapshot of the open forms first, because closing a form removes it from
        ' Application.OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
    End Sub

    Private Shared Function Link(ByVal themaPersonNr As Integer) As DataRow
        ' Reads the link straight from the full table, whether active or not. It throws if no row
        ' has the key.
        Return New DB.clsThemaPerson().SelectAll().Select("ThemaPersonNr = " & themaPersonNr)(0)
    End Function

    <Test>
    Public Sub Thema_zeigt_seine_aktiven_Personen_mit_Spaltentiteln()
        Dim p, f As Integer
        ' Of the three links, only "Anders" should appear: "Weg" is deactivated and "Fremd"
        ' belongs to topic 102.
        Dim nr As Integer = Verknuepfung(101, "Anders", p, f)
        Dim weg As Integer = Verknuepfung(101, "Weg", p, f)
        Verknuepfung(102, "Fremd", p, f)
        Call New DB.ThemaPerson().Delete_Thema(weg)

        Dim personen As Global.ThemaPerson.ThemaPerson = Steuerelement(101)

        Assert.That(Zeilen(personen).Rows.Count, [Is].EqualTo(1))
        Assert.That(Zeilen(personen).Rows(0)("ThemaPersonNr"), [Is].EqualTo(nr))
        ' Columns("Name").Value reads the current row, which is the only row here.
        Assert.That(personen.C1Personen.Columns("Name").Value, [Is].EqualTo("Anders"))
        Assert.That(personen.C1Personen.Columns("Funktion").Caption, [Is].EqualTo("Funktion"))
        Assert.That(personen.C1Personen.Splits(0).DisplayColumns("ThemaPersonNr").Visible, [Is].False)
        Assert.That(personen.C1Personen.Splits(0).DisplayColumns("Name").Visible, [Is].True)
    End Sub

    <Test>
    Public Sub Neue_Person_speichert_die_Auswahl_des_Dialogs()
        Dim p, f As Integer
        Verknuepfung(201, "Erster", p, f)
        Dim personen As Global.ThemaPerson.ThemaPerson = Steuerelement(201)
        ' The answer must be set up before the click, because the dialog blocks the call. The
        ' timer's ticks still run inside the modal loop, and setting DialogResult closes the
        ' dialog.
        Antworten(Sub(dialog)
                      Dim d As frmThemaPerson = CType(dialog, frmThemaPerson)
                      d.cbboxperson.SelectedValue = p
                      d.cbboxfunktion.SelectedValue = f
                      d.txtBemerkung.Text = "Neu dabei"
                      d.DialogResult = DialogResult.OK
                  End Sub)

        personen.NeuePersonToolStripMenuItem.PerformClick()

        Assert.That(Zeilen(personen).Rows.Count, [Is].EqualTo(2))
        ' The new link is expected as the second row, after the one that was already there.
        Dim neu As DataRow = Link(CInt(Zeilen(personen).Rows(1)("ThemaPersonNr")))
        Assert.That(neu("PersonNr"), [Is].EqualTo(p))
        Assert.That(neu("FunktionNr"), [Is].EqualTo(f))
        Assert.That(neu("Bemerkung"), [Is].EqualTo("Neu dabei"))
        Assert.That(neu("Aktiv"), [Is].True)
        Assert.That(neu("Mutierer"), [Is].EqualTo(7))
    End Sub

    <Test>
    Public Sub Abbruch_speichert_nichts()
        ' Counts the whole table, so any saved row on any topic would make the test fail.
        Dim vorher As Integer = New DB.clsThemaPerson().SelectAll().Rows.Count
        Dim personen As Global.ThemaPerson.ThemaPerson = Steuerelement(202)
        Antworten(Sub(dialog) CType(dialog, frmThemaPerson).btnAbbruch.PerformClick())

        personen.ToolStripButton1.PerformClick()

        Assert.That(New DB.clsThemaPerson().SelectAll().Rows.Count, [Is].EqualTo(vorher))
    End Sub

    <Test>
    Public Sub Bearbeiten_speichert_und_behaelt_die_Zeile()
        Dim p, f, p2, f2 As Integer
        Verknuepfung(301, "Alpha", p, f)
        Dim nr As Integer = Verknuepfung(301, "Beta", p2, f2)
        Dim personen As Global.ThemaPerson.ThemaPerson = Steuerelement(301)
        ' Bookmark 1 selects the second row, "Beta", whose key is nr.
        personen.C1Personen.Bookmark = 1
        Dim gezeigt As String = Nothing
        Antworten(Sub(dialog)
                      Dim d As frmThemaPerson = CType(dialog, frmThemaPerson)
                      ' Records what the dialog shows when it opens, to check that it is preloaded
                      ' from the selected link: person/role/remark.
                      gezeigt = d.cbboxperson.SelectedValue & "/" & d.cbboxfunktion.SelectedValue & "/" & d.txtBemerkung.Text
                      d.cbboxfunktion.SelectedValue = f
                      d.txtBemerkung.Text = "Geändert"
                      d.btnOK.PerformClick()
                  End Sub)

        personen.ToolStripButton4.PerformClick()

        Assert.That(gezeigt, [Is].EqualTo(p2 & "/" & f2 & "/Beta Bemerkung"))
        Assert.That(Link(nr)("FunktionNr"), [Is].EqualTo(f))
        Assert.That(Link(nr)("Bemerkung"), [Is].EqualTo("Geändert"))
        Assert.That(Link(nr)("Mutierer"), [Is].EqualTo(7))
        ' After saving, the grid keeps the same row selected and shows the new remark.
        Assert.That(personen.C1Personen.Bookmark, [Is].EqualTo(1))
        Assert.That(personen.C1Personen.Columns("Bemerkung").Value, [Is].EqualTo("Geändert"))
    End Sub

    <Test>
    Public Sub Doppelklick_ohne_Zeile_zeigt_den_Fehler()
        Dim personen As Global.ThemaPerson.ThemaPerson = Steuerelement(302)
        Dim meldung As Form = Nothing
        ' Answers any modal window. The next line only checks that the window was not the edit
        ' dialog.
        Antworten(Sub(fenster)
                      meldung = fenster
                      fenster.DialogResult = DialogResult.OK
                  End Sub)

        ' Topic 302 has no links, so the double-click has no row to open.
        Doppelklick(personen)

        Assert.That(meldung, [Is].Not.Null)
        Assert.That(meldung, [Is].Not.InstanceOf(Of frmThemaPerson))
    End Sub

    <Test>
    Public Sub Loeschen_mit_Ja_setzt_den_Link_inaktiv()
        Dim p, f As Integer
        Dim nr As Integer = Verknuepfung(401, "Gelöscht", p, f)
        Dim personen As Global.ThemaPerson.ThemaPerson = Steuerelement(401)
        Antworten(Sub(frage) frage.DialogResult = DialogResult.Yes)

        personen.EintragLöschenToolStripMenuItem.PerformClick()

        ' Answering Yes removes the row from the grid and deactivates the link, which stays in the
        ' table.
        Assert.That(Zeilen(personen).Rows.Count, [Is].EqualTo(0))
        Assert.That(Link(nr)("Aktiv"), [Is].False)
    End Sub

    <Test>
    Public Sub Loeschen_mit_Nein_behaelt_die_Zeile()
        Dim p, f As Integer
        Dim nr As Integer = Verknuepfung(402, "Bleibt", p, f)
        Dim personen As Global.ThemaPerson.ThemaPerson = Steuerelement(402)
        Antworten(Sub(frage) frage.DialogResult = DialogResult.No)

        personen.ToolStripButton2.PerformClick()

        Assert.That(Zeilen(personen).Rows.Count, [Is].EqualTo(1))
        Assert.That(Link(nr)("Aktiv"), [Is].True)
    End Sub

    <Test>
    Public Sub Loeschen_ohne_Zeile_fragt_nicht()
        Dim personen As Global.ThemaPerson.ThemaPerson = Steuerelement(403)
        Dim gefragt As Boolean
        ' The timer is kept so it can be stopped. If left running, it would answer an unrelated
        ' modal window later.
        Dim antwort As Timer = Antworten(Sub(frage)
                                             gefragt = True
                                             frage.DialogResult = DialogResult.Yes
                                         End Sub)

        ' With no row selected, the delete command is expected to end without asking, so the timer
        ' never fires.
        personen.ToolStripButton2.PerformClick()
        antwort.Stop()

        Assert.That(gefragt, [Is].False)
    End Sub

    <Test>
    Public Sub Ohne_Toolbar_nur_lesen()
        Dim p, f As Integer
        Dim nr As Integer = Verknuepfung(501, "Lesen", p, f)
        Dim personen As Global.ThemaPerson.ThemaPerson = Steuerelement(501, toolbar:=False)
        Dim gesperrt As Boolean
        Antworten(Sub(dialog)
                      Dim d As frmThemaPerson = CType(dialog, frmThemaPerson)
                      ' All four conditions must hold: the person and role boxes are disabled, the
                      ' remark is read-only and Cancel is hidden.
                      gesperrt = Not d.cbboxperson.Enabled And Not d.cbboxfunktion.Enabled And d.txtBemerkung.ReadOnly And Not d.btnAbbruch.Visible
                      d.txtBemerkung.Text = "Nicht gespeichert"
                      d.btnOK.PerformClick()
                  End Sub)

        Doppelklick(personen)

        Assert.That(personen.ToolStrip1.Visible, [Is].False)
        Assert.That(personen.ContextMenuStrip1.Enabled, [Is].False)
        Assert.That(gesperrt, [Is].True)
        ' The remark typed before OK was not saved, so without a toolbar the dialog only displays.
        Assert.That(Link(nr)("Bemerkung"), [Is].EqualTo("Lesen Bemerkung"))
    End Sub

    <Test>
    Public Sub Ohne_Editfunktionen_sind_die_Befehle_verborgen()
        Dim personen As Global.ThemaPerson.ThemaPerson = Steuerelement(601, editfunktionen:=False)

        ' Covers both the toolbar buttons and the context-menu items for new, edit and delete.
        Dim befehle As ToolStripItem() = {personen.ToolStripButton1, personen.ToolStripButton2, personen.ToolStripButton4,
            personen.NeuePersonToolStripMenuItem, personen.PersonBearbeitenToolStripMenuItem, personen.EintragLöschenToolStripMenuItem}
        Assert.That(befehle.Where(Function(b) b.Available), [Is].Empty)
        ' Only the commands are hidden; the toolbar itself stays visible.
        Assert.That(personen.ToolStrip1.Visible, [Is].True)
    End Sub

    Private Shared Sub Doppelklick(ByVal personen As Global.ThemaPerson.ThemaPerson)
        ' OnDoubleClick is protected, so reflection calls it on the grid. This raises the grid's
        ' DoubleClick event without any mouse input.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(personen.C1Personen, {EventArgs.Empty})
    End Sub
End Class
