Imports System.Data.SqlClient
Imports System.Data.SqlTypes

''' <summary>
''' The data classes' jobs and the rules they rest on.
''' </summary>
<TestFixture>
Public Class DatenTests

    ''' <summary>
    ''' Runs before each test, so every test starts with the shared connection string set and the
    ''' editor number 7 that later checks expect to find in the Mutierer field.
    ''' </summary>
    <SetUp>
    Public Sub Vorbereiten()
        Verbinden()
    End Sub

    ''' <summary>
    ''' True only when exactly one row of the table has this ID. No match gives false, and so do two
    ''' matching rows, so a duplicated entry would also fail the check.
    ''' </summary>
    Private Shared Function Aktiv(ByVal liste As DataTable, ByVal id As Integer) As Boolean
        Return liste.Select("ID = " & id).Length = 1
    End Function

    <Test>
    Public Sub Person_anlegen_kopieren_und_loeschen()
        Dim p As New DB.Person
        ' Add_New creates the row and returns its key. The fields set below reach the database
        ' only through Save_Data.
        Dim nr As Integer = p.Add_New()
        p.sName = "Keller"
        p.sOrt = "Thun"
        p.Save_Data()

        Dim geladen As New DB.Person
        geladen.Get_Person(nr)
        Assert.That(geladen.sName.Value, [Is].EqualTo("Keller"))
        Assert.That(geladen.bAktiv.Value, [Is].True)
        ' The 7 is the Mitarbeiternr that Verbinden set, and it is stored as the last editor.
        Assert.That(geladen.iMutierer.Value, [Is].EqualTo(7))
        Assert.That(Aktiv(geladen.Get_Aktive_Personen(), nr), [Is].True)

        ' The copy gets a new key but keeps the original's fields; the check on Ort shows this.
        Dim kopie As Integer = New DB.Person().Create_Copy(nr)
        Assert.That(kopie, [Is].Not.EqualTo(nr))
        Dim k As New DB.Person
        k.Get_Person(kopie)
        Assert.That(k.sOrt.Value, [Is].EqualTo("Thun"))

        ' Delete_Thema is expected to deactivate the person, not remove it. The person leaves the
        ' active list, but its row is still in the full table.
        Call New DB.Person().Delete_Thema(nr)
        Assert.That(Aktiv(p.Get_Aktive_Personen(), nr), [Is].False)
        Assert.That(New DB.clsPerson().SelectAll().Select("PersonNr = " & nr).Length, [Is].EqualTo(1))

        ' Delete, by contrast, removes the row, so the full table no longer holds the key.
        Call New DB.Person().Delete(kopie)
        Assert.That(New DB.clsPerson().SelectAll().Select("PersonNr = " & kopie).Length, [Is].EqualTo(0))
        p.Dispose()
    End Sub

    <Test>
    Public Sub ThemaPerson_anlegen_kopieren_und_loeschen()
        Dim p, f As Integer
        ' Builds a fresh person and role and links them to topic 801, and p and f receive their
        ' keys. Rows(0) assumes 801 has no other active links at this point.
        Dim nr As Integer = Verknuepfung(801, "Link", p, f)
        Assert.That(New DB.ThemaPerson().Get_Personen(801).Rows(0)("ThemaPersonNr"), [Is].EqualTo(nr))

        Dim tp As New DB.ThemaPerson
        tp.Get_ThemaPerson(nr)
        tp.sBemerkung = "Bearbeitet"
        tp.Save_Data()
        Dim kopie As Integer = New DB.ThemaPerson().Create_Copy(nr)
        Dim k As New DB.ThemaPerson
        k.Get_ThemaPerson(kopie)
        Assert.That(k.sBemerkung.Value, [Is].EqualTo("Bearbeitet"))
        ' Two rows: the edited original and its copy, both active on topic 801.
        Assert.That(New DB.ThemaPerson().Get_Personen(801).Rows.Count, [Is].EqualTo(2))

        ' After the deactivation, only the copy remains in the active list of 801, while the
        ' original row stays in the table.
        Call New DB.ThemaPerson().Delete_Thema(nr)
        Dim liste As DataTable = New DB.ThemaPerson().Get_Personen(801)
        Assert.That(liste.Rows.Count, [Is].EqualTo(1))
        Assert.That(liste.Rows(0)("ThemaPersonNr"), [Is].EqualTo(kopie))
        Assert.That(New DB.clsThemaPerson().SelectAll().Select("ThemaPersonNr = " & nr).Length, [Is].EqualTo(1))

        Call New DB.ThemaPerson().Delete(kopie)
        Assert.That(New DB.clsThemaPerson().SelectAll().Select("ThemaPersonNr = " & kopie).Length, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub Funktion_auf_eigener_und_geteilter_Verbindung()
        Dim f As New DB.clsFunktion
        f.iFunktionNr = 901
        f.sBezeichnung = "Berater"
        f.bAktiv = True
        f.Insert()
        Assert.That(Aktiv(New DB.Person().Get_Aktive_Funktionen(), 901), [Is].True)

        ' A shared provider lets several data objects use one connection. It must be opened before
        ' the calls and closed afterwards.
        Dim anbieter As New DB.clsConnectionProvider
        anbieter.sConnectionString = Verbindung
        Dim g As New DB.clsFunktion
        g.cpMainConnectionProvider = anbieter
        g.iFunktionNr = 901
        anbieter.OpenConnection()
        g.SelectOne()
        g.sBeschreibung = "Extern"
        g.bAktiv = False
        g.Update()
        anbieter.CloseConnection(True)
        Assert.That(Aktiv(New DB.Person().Get_Aktive_Funktionen(), 901), [Is].False)

        ' Reloading through f's own connection shows that g's update was committed: Bezeichnung
        ' keeps f's value and Beschreibung has g's.
        f.SelectOne()
        Assert.That(f.sBezeichnung.Value, [Is].EqualTo("Berater"))
        Assert.That(f.sBeschreibung.Value, [Is].EqualTo("Extern"))
        f.Delete()
        Assert.That(f.SelectAll().Select("FunktionNr = 901").Length, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub Fehler_kommen_eingepackt_beim_Aufrufer_an()
        Dim f As New DB.clsFunktion
        f.iFunktionNr = 902
        f.Insert()
        ' A second Insert with key 902 must fail. The SqlException arrives wrapped in a plain
        ' Exception whose message names the class and the method.
        Dim doppelt As Exception = Assert.Throws(Of Exception)(Sub() f.Insert())
        Assert.That(doppelt.Message, [Is].EqualTo("clsFunktion::Insert::Error occured."))
        Assert.That(doppelt.InnerException, [Is].InstanceOf(Of SqlException))

        ' The test database's pr_Funktion_Delete reports error code 547 for role 999.
        f.iFunktionNr = 999
        ' The same wrapping applies when the procedure reports an error code rather than a key
        ' conflict.
        Dim code As Exception = Assert.Throws(Of Exception)(Sub() f.Delete())
        Assert.That(code.Message, [Is].EqualTo("clsFunktion::Delete::Error occured."))
        Assert.That(code.InnerException.Message, Does.Contain("547"))
    End Sub

    <Test>
    Public Sub Schluessel_verweigern_Null()
        Dim person As New DB.clsPerson
        Dim link As New DB.clsThemaPerson
        Dim funktion As New DB.clsFunktion
        ' Each key setter rejects SqlInt32.Null before any database call is made.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() person.iPersonNr = SqlInt32.Null)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() link.iThemaPersonNr = SqlInt32.Null)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() funktion.iFunktionNr = SqlInt32.Null)
    End Sub

    <Test>
    Public Sub Schluessel_folgen_je_Tabelle_aufeinander()
        ' Keys are counted per table. The Person insert between the two links does not advance the
        ' ThemaPerson key, so the second link gets first + 1.
        Dim erster As Integer = New DB.ThemaPerson().Add_New(802, 1, 1, "")
        Dim person As Integer = New DB.Person().Add_New()
        Dim zweiter As Integer = New DB.ThemaPerson().Add_New(802, 1, 1, "")
        Assert.That(zweiter, [Is].EqualTo(erster + 1))

        Dim anbieter As New DB.clsConnectionProvider
        anbieter.sConnectionString = Verbindung
        Dim schluessel As New DB.clsMyKey_Tabelle
        schluessel.cpMainConnectionProvider = anbieter
        ' get_dbkey is expected to hand out the next Person key, which is person + 1. It must
        ' leave the unopened provider's connection closed.
        Assert.That(schluessel.get_dbkey("Person"), [Is].EqualTo(person + 1))
        Assert.That(anbieter.scoDBConnection.State, [Is].EqualTo(ConnectionState.Closed))
    End Sub
End Class
