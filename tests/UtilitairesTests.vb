''' <summary>
''' Tests the numerical and file-reading helpers of Utilitaires in isolation, each against inputs
''' built so that the exact answer is known. The inputs are a tridiagonal system, an exactly fitting
''' heat-need model, cubics with chosen roots, a generated EPW weather file, and hourly text files.
''' Read failures are reported through a message that reads "OK" on success. Each error case
''' therefore first resets the message to "OK", so that a message left over from an earlier call
''' cannot make the assertion pass.
''' </summary>
Public Class UtilitairesTests

    Private Shared Function FichierTemporaire(Lignes As IEnumerable(Of String)) As String
        ' The file is left in the temp folder after the test.
        Dim Nom As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(Nom, Lignes)
        Return Nom
    End Function

    <Fact>
    Sub MethodeThomas_ResoutLeSystemeTridiagonalEtSignaleUnPivotNul()
        Dim Matrice(20, 20) As Double
        Dim VecteurB(20) As Double
        Dim VecteurT(20) As Double
        Dim Solution() As Double = {0, 1, 2, 3, 4}
        Dim Message As String = "OK"

        ' The arrays are used from index 1, so index 0 stays zero. The matrix has 4 on the
        ' diagonal, -1 below it and -2 above it.
        For i As Integer = 1 To 4
            Matrice(i, i) = 4
            If i > 1 Then Matrice(i, i - 1) = -1
            If i < 4 Then Matrice(i, i + 1) = -2
        Next
        For i As Integer = 1 To 4
            For j As Integer = 1 To 4
                ' B = A·x for x = 1, 2, 3, 4 gives B = 0, 1, 2, 13. For example, row 2 is -1·1 +
                ' 4·2 - 2·3 = 1.
                VecteurB(i) += Matrice(i, j) * Solution(j)
            Next
        Next
        ' Valeur hors de la dimension, que la résolution ne doit pas lire
        Matrice(4, 5) = 1000
        ' The 1000 in column 5 was placed after B was built. Any read of it beyond the size 4
        ' would move the solution away from 1 to 4.
        Utilitaires.MethodeThomas(Matrice, VecteurB, VecteurT, 4, Message)
        Assert.Equal("OK", Message)
        For i As Integer = 1 To 4
            Assert.Equal(Solution(i), VecteurT(i), 9)
        Next

        ' With the first pivot zeroed, the elimination cannot start, and an error message replaces
        ' "OK".
        Matrice(1, 1) = 0
        Utilitaires.MethodeThomas(Matrice, VecteurB, VecteurT, 4, Message)
        Assert.NotEqual("OK", Message)
    End Sub

    <Fact>
    Sub MoindresCarres_RetrouventLesCoefficientsDuModele()
        Dim DegresHeures() As Double = {18, 15, 12, 8, 5, 10, 16}
        Dim GVertical() As Double = {0.05, 0.08, 0.11, 0.14, 0.16, 0.1, 0.06}
        Dim Besoins(6) As Double
        Dim Parametres() As Double = {1, 2, 1}
        Dim Pente, Ordonnee As Double

        ' Besoins = UA x DegresHeures - Asol x GVertical - Aint avec UA = 2.5, Asol = 30, Aint = 4
        For k As Integer = 0 To 6
            ' For the first month, 2.5·18 - 30·0.05 - 4 = 39.5. The data fits the model exactly,
            ' so the fit must recover the three coefficients.
            Besoins(k) = 2.5 * DegresHeures(k) - 30 * GVertical(k) - 4
        Next
        ' The arguments are the initial guess {1, 2, 1}, at most 100 iterations, a tolerance of
        ' 1e-6 and 7 data points.
        Utilitaires.GaussNewton(DegresHeures, GVertical, Besoins, Parametres, 100, 0.000001, 7)
        Assert.Equal(2.5, Parametres(0), 6)
        Assert.Equal(30, Parametres(1), 6)
        Assert.Equal(4, Parametres(2), 6)

        ' Moins de trois mois : système singulier, les valeurs initiales restent
        Parametres = {1, 2, 1}
        ' With only 2 points for 3 unknowns, the parameters must come back untouched.
        Utilitaires.GaussNewton(DegresHeures, GVertical, Besoins, Parametres, 100, 0.000001, 2)
        Assert.Equal({1.0, 2.0, 1.0}, Parametres)

        ' The points lie on y = 2x + 3, so the slope and intercept are exact.
        Utilitaires.RegressionLineaire({1, 2, 3, 4}, {5, 7, 9, 11}, Pente, Ordonnee, 4)
        Assert.Equal(2, Pente, 9)
        Assert.Equal(3, Ordonnee, 9)
    End Sub

    <Fact>
    Sub ResolutionDegre3_DonneLesRacinesReellesDansLOrdreDecroissant()
        Dim X1, X2, X3 As Double
        Dim NbRacines As Integer

        ' (x - 1)(x - 2)(x + 3) = x³ - 7x + 6
        Utilitaires.ResolutionDegre3(1, 0, -7, 6, X1, X2, X3, NbRacines)
        Assert.Equal(3, NbRacines)
        Assert.Equal(2, X1, 9)
        Assert.Equal(1, X2, 9)
        Assert.Equal(-3, X3, 9)

        ' (x + 1)(x² - x + 2) : une seule racine réelle
        Utilitaires.ResolutionDegre3(2, 0, 2, 4, X1, X2, X3, NbRacines)
        Assert.Equal(1, NbRacines)
        Assert.Equal(-1, X1, 9)

        ' A nul : second degré x² - 3x + 2
        Utilitaires.ResolutionDegre3(0, 1, -3, 2, X1, X2, X3, NbRacines)
        Assert.Equal(2, NbRacines)
        Assert.Equal(2, X1, 9)
        Assert.Equal(1, X2, 9)
    End Sub

    Private Shared Function LignesEPW(NbHeures As Integer) As List(Of String)
        ' The LOCATION line carries latitude, longitude, time zone and elevation as its last four
        ' fields. These are the values the reader must return.
        Dim Lignes As New List(Of String) From {"LOCATION,Lyon,ARA,FRA,Essai,074800,45.73,4.94,1.0,200.0"}
        For Each Entete As String In {"DESIGN CONDITIONS,0", "TYPICAL/EXTREME PERIODS,0", "GROUND TEMPERATURES,0", "HOLIDAYS/DAYLIGHT SAVINGS,No,0,0,0",
                                      "COMMENTS 1,", "COMMENTS 2,", "DATA PERIODS,1,1,Data,Monday, 1/ 1,12/31"}
            Lignes.Add(Entete)
        Next
        ' Eight header lines precede the hourly data, so NbHeures sets how complete the file is.
        For h As Integer = 1 To NbHeures
            ' Température = numéro d'heure / 1000, vent 3.5 m/s, pression 98000 Pa
            Lignes.Add(String.Format(Globalization.CultureInfo.InvariantCulture,
                "2005,1,1,1,60,*,{0},2.0,70,98000,0,0,300,{1},{2},{3},999999,999999,999999,9999,180,3.5,5,5,9999,99999,9,999999999,0,0.1,0,88,0.2,0,0",
                h / 1000, h Mod 500, h Mod 300, h Mod 200))
        Next
        Return Lignes
    End Function

    <Fact>
    Sub LectureFichierMeteoEPW_RemplitLesSeriesHorairesEtRefuseUnFichierIncomplet()
        Dim Tableau(8760, 43) As String
        Dim T2m(8760), RH(8760), G(8760), Gb(8760), Gd(8760), IR(8760), WS10m(8760), WD10m(8760), SP(8760) As Single
        Dim Latitude, Longitude, Fuseau, Altitude As Double
        Dim NbItem As Integer
        Dim Message As String = ""
        Dim Nom As String = FichierTemporaire(LignesEPW(8760))

        Utilitaires.LectureFichierMeteoEPW(Nom, Tableau, Latitude, Longitude, Fuseau, Altitude, NbItem, Message)
        Assert.Equal("OK", Message)
        Assert.Equal({45.73, 4.94, 1.0, 200.0}, {Latitude, Longitude, Fuseau, Altitude})
        Assert.Equal(8760, NbItem)
        Utilitaires.AffectationMeteo(Tableau, T2m, RH, G, Gb, Gd, IR, WS10m, WD10m, SP)
        Assert.Equal(0.001F, T2m(1))
        ' Hour 8760 gives 8760 / 1000 = 8.76 °C.
        Assert.Equal(8.76F, T2m(8760))
        ' Index 0 is not hour 0. It receives the same value as the last hour, 8760.
        Assert.Equal(T2m(8760), T2m(0))
        Assert.Equal({70.0F, 98000.0F, 300.0F, 123.0F, 123.0F, 123.0F, 180.0F, 3.5F}, {RH(123), SP(123), IR(123), G(123), Gb(123), Gd(123), WD10m(123), WS10m(123)})

        ' Fichier incomplet ou absent : message d'erreur, coordonnées inchangées
        Latitude = -1
        ' A file of only 100 hours is refused, and the coordinates are not written, so Latitude
        ' keeps its -1.
        Utilitaires.LectureFichierMeteoEPW(FichierTemporaire(LignesEPW(100)), Tableau, Latitude, Longitude, Fuseau, Altitude, NbItem, Message)
        Assert.NotEqual("OK", Message)
        Assert.Equal(-1, Latitude)
        Message = "OK"
        Utilitaires.LectureFichierMeteoEPW(Nom & ".absent", Tableau, Latitude, Longitude, Fuseau, Altitude, NbItem, Message)
        Assert.NotEqual("OK", Message)
    End Sub

    <Fact>
    Sub LectureProfilECS_LitLesPourcentagesEtSignaleUnFichierIncomplet()
        Dim Horaire(24, 3) As String
        Dim Journalier(7) As String
        Dim Message As String = ""
        Dim Dossier As String = AppDomain.CurrentDomain.BaseDirectory

        Utilitaires.LectureProfilECS(IO.Path.Combine(Dossier, "BesoinsECS", "ProfilECS1.ProECS"), Horaire, Journalier, Message)
        Assert.Equal("OK", Message)
        For JourType As Integer = 0 To 2
            ' Each of the three day-type columns holds hourly percentages that must sum to 100
            ' over the 24 hours.
            Assert.Equal(100, Enumerable.Range(0, 24).Sum(Function(h) CDbl(Horaire(h, JourType))), 6)
        Next
        ' The seven daily factors sum to 7, which means an average of 1 per day.
        Assert.Equal(7, Enumerable.Range(0, 7).Sum(Function(j) CDbl(Journalier(j))), 6)

        ' This file has a header and only hours 0 and 1, so it is incomplete.
        Utilitaires.LectureProfilECS(FichierTemporaire({"Heure;Samedi;Dimanche;Semaine", "0;1;1;1", "1;2;2;2"}), Horaire, Journalier, Message)
        Assert.NotEqual("OK", Message)
        Message = "OK"
        Utilitaires.LectureProfilECS(IO.Path.Combine(Dossier, "absent.ProECS"), Horaire, Journalier, Message)
        Assert.NotEqual("OK", Message)
    End Sub

    <Fact>
    Sub LectureFichierTexte_LitLEnteteEtLesHeuresEtSignaleUnFichierCourt()
        Dim Tableau(8760, 4) As String
        Dim Entete(4) As String
        Dim Erreur As String = "OK"
        Dim Lignes As New List(Of String) From {"Heure" & vbTab & "Debit" & vbTab & "TRet" & vbTab & "TDep" & vbTab & "Note"}

        For h As Integer = 1 To 8760
            ' The header is tab-separated, while the data lines use semicolons, and both must be
            ' split.
            Lignes.Add(h & ";0.5;" & (20 + h Mod 7) & ";35.5;x")
        Next
        Utilitaires.LectureFichierTexte(FichierTemporaire(Lignes), Tableau, Entete, 0, 0, Erreur, 0)
        Assert.Equal("OK", Erreur)
        Assert.Equal({"Heure", "Debit", "TRet", "TDep", "Note"}, Entete)
        ' Hour h is stored in row h - 1, so row 8759 holds hour 8760.
        Assert.Equal(8760.0F, CSng(Tableau(8759, 0)))
        ' Row 5 is hour 6, whose return temperature is 20 + 6 mod 7 = 26.
        Assert.Equal({0.5F, 26.0F, 35.5F}, {CSng(Tableau(5, 1)), CSng(Tableau(5, 2)), CSng(Tableau(5, 3))})

        ' The header plus 4999 hours is short of a full year, so the file is refused.
        Utilitaires.LectureFichierTexte(FichierTemporaire(Lignes.Take(5000)), Tableau, Entete, 0, 0, Erreur, 0)
        Assert.NotEqual("OK", Erreur)
        Erreur = "OK"
        Utilitaires.LectureFichierTexte(IO.Path.GetTempPath() & "absent.txt", Tableau, Entete, 0, 0, Erreur, 0)
        Assert.NotEqual("OK", Erreur)
    End Sub

End Class
