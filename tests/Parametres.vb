Imports System.IO
Imports XNET2SQL1

''' <summary>
''' Données > Base de données : la boîte ParamDB.
''' </summary>
Public Class Parametres

    ''' <summary>
    ''' Shows the default ParamDB instance with Show, not ShowDialog, so the test keeps running on
    ''' its thread and can drive the box. SurUnFil clears that instance when the thread ends.
    ''' </summary>
    Private Shared Function Dialogue() As ParamDB
        Dim boite As ParamDB = Global.XNET2SQL1.My.MyProject.Forms.ParamDB
        boite.Show()
        Return boite
    End Function

    <Fact>
    Public Sub Pilotes_reglages_charges_test_et_OK_enregistre()
        SurUnFil(
            Sub()
                Dim fenetre As formexe = Demarre("essai_param", {})
                Dim boite As ParamDB = Dialogue()
                Assert.Contains("MariaDB Unicode", boite.driver.Items.Cast(Of Object).Select(Function(p) p.ToString()))
                ' Load revient à chaque ShowDialog : chaque pilote reste listé une fois
                boite.ParamDB_Load(boite, EventArgs.Empty)
                ' Equal counts before and after Distinct mean the second Load listed no driver
                ' twice.
                Assert.Equal(boite.driver.Items.Count, boite.driver.Items.Cast(Of Object).Distinct().Count())
                ' Host, user and table come from the DB1 file that Demarre wrote for this test.
                Assert.Equal("localhost", boite.host.Text)
                Assert.Equal("meteo_tests", boite.user.Text)
                Assert.Equal("essai_param", boite.table.Text)

                boite.table.Text = "essai_param_b"
                ' Driver and both coefficients are filled in because OK refuses each of them
                ' empty, as the next test shows.
                boite.driver.SelectedItem = "MariaDB Unicode"
                boite.CoeffPluie.Text = "1"
                boite.CoeffVit.Text = "1"
                ' Button1 tries a connection with the values on screen and reports the result in a
                ' message box.
                Assert.Equal("Connection ok", TexteDeLaBoite(Sub() boite.Button1.PerformClick()))
                boite.OK.PerformClick()
                Assert.False(boite.Visible)
                ' Index 7 of the DB1 file holds the table name, in the layout Demarre writes.
                Assert.Equal("essai_param_b", File.ReadAllLines(METEO_DB1)(7))
                ' Lit_DB rereads the file, so I_table reflects what OK saved.
                fenetre.Lit_DB()
                Assert.Equal("essai_param_b", DB.WeatherDatabase.I_table)
            End Sub)
    End Sub

    <Fact>
    Public Sub Chaque_champ_vide_est_refuse_avec_son_message()
        SurUnFil(
            Sub()
                Demarre("essai_refus", {})
                Dim boite As ParamDB = Dialogue()
                Dim avant As String = File.ReadAllText(METEO_DB1)
                Dim cas As New List(Of Tuple(Of Control, String)) From {
                    Tuple.Create(CType(boite.host, Control), "Aucun host sélectionné"),
                    Tuple.Create(CType(boite.Port, Control), "Aucun port sélectionné"),
                    Tuple.Create(CType(boite.database, Control), "Aucune base de données sélectionnée"),
                    Tuple.Create(CType(boite.table, Control), "Aucune table sélectionnée"),
                    Tuple.Create(CType(boite.user, Control), "Aucun utilisateur sélectionné"),
                    Tuple.Create(CType(boite.driver, Control), "Aucun pilote sélectionné"),
                    Tuple.Create(CType(boite.CoeffPluie, Control), "Coefficient pluie non renseigné"),
                    Tuple.Create(CType(boite.CoeffVit, Control), "Coefficient vitesse non renseigné")}
                For Each c In cas
                    ' The driver and coefficients are set again on each pass because the previous
                    ' case may have cleared the driver.
                    boite.driver.SelectedItem = "MariaDB Unicode"
                    boite.CoeffPluie.Text = "1"
                    boite.CoeffVit.Text = "1"
                    Dim valeur As String = c.Item1.Text
                    ' The driver is a list, so it is emptied by deselecting. The other fields are
                    ' emptied by clearing their text, which is put back after the check.
                    If c.Item1 Is boite.driver Then boite.driver.SelectedIndex = -1 Else c.Item1.Text = ""
                    Assert.Equal(c.Item2, TexteDeLaBoite(Sub() boite.OK.PerformClick()))
                    Assert.True(boite.Visible)
                    If c.Item1 IsNot boite.driver Then c.Item1.Text = valeur
                Next
                ' No refused OK may write the file, so its text must match what it was before all
                ' the cases.
                Assert.Equal(avant, File.ReadAllText(METEO_DB1))
                boite.Annule.PerformClick()
            End Sub)
    End Sub

End Class
