''' <summary>
''' Procédures générales du calcul : lecture des fichiers de profil ECS, météo EPW et de charge
''' horaire, résolution du système tridiagonal des ballons, identification des coefficients du
''' bâtiment et racines d'un polynôme de degré 3.
''' </summary>
Public Module Utilitaires

    ' Numéro du schéma calculé (variante système + variante de bouclage), repris par le rapport
    Public VarianteSchema As Integer

    Private ReadOnly Invariant As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    Private ReadOnly Separateurs As Char() = {ControlChars.Tab, ";"c}

    ' Nombre d'heures d'une année de 365 jours
    Private Const NbHeuresAn As Integer = 8760

#Region "Lecture des fichiers"

    ''' <summary>
    ''' Lit le profil de puisage : 24 lignes "heure;samedi;dimanche;semaine" donnant le pourcentage
    ''' du volume journalier puisé dans l'heure pour chaque type de jour (0, 1 et 2), puis une ligne
    ''' de 7 coefficients journaliers. Les lignes qui ne commencent pas par un chiffre sont des
    ''' titres. Les valeurs sont rangées au format de la langue du PC, pour les conversions
    ''' implicites du calcul des besoins ECS.
    ''' </summary>
    Public Sub LectureProfilECS(ByVal FileName As String, ByVal ProfilHoraire(,) As String, ByVal ProfilJournalier() As String, ByRef Message As String)
        Dim Lignes As New List(Of String())
        Dim Valeur As Double

        If Not IO.File.Exists(FileName) Then
            Message = "Fichier " & FileName & " inexistant"
            Exit Sub
        End If
        For Each Ligne As String In IO.File.ReadAllLines(FileName)
            Ligne = Ligne.Trim()
            If Ligne.Length > 0 AndAlso Char.IsDigit(Ligne(0)) Then Lignes.Add(Ligne.Split(Separateurs))
        Next
        If Lignes.Count < 25 OrElse Lignes(24).Length < 7 Then
            Message = "Fichier " & FileName & " incomplet"
            Exit Sub
        End If
        For HeureJour As Integer = 0 To 23
            If Lignes(HeureJour).Length < 4 Then
                Message = "Fichier " & FileName & " : ligne de l'heure " & HeureJour & " incomplète"
                Exit Sub
            End If
            For JourType As Integer = 0 To 2
                If Not Double.TryParse(Lignes(HeureJour)(JourType + 1), Globalization.NumberStyles.Float, Invariant, Valeur) Then
                    Message = "Fichier " & FileName & " : valeur erronée à l'heure " & HeureJour
                    Exit Sub
                End If
                ProfilHoraire(HeureJour, JourType) = CStr(Valeur)
            Next
        Next
        For Jour As Integer = 0 To 6
            If Not Double.TryParse(Lignes(24)(Jour), Globalization.NumberStyles.Float, Invariant, Valeur) Then
                Message = "Fichier " & FileName & " : coefficient journalier erroné"
                Exit Sub
            End If
            ProfilJournalier(Jour) = CStr(Valeur)
        Next
        Message = "OK"
    End Sub

    ''' <summary>
    ''' Lit un fichier météo EnergyPlus (EPW) : la ligne LOCATION donne latitude, longitude, fuseau
    ''' horaire et altitude, puis les 8760 lignes horaires sont rangées champ par champ dans
    ''' TableauMeteo(heure 1 à 8760, champ). Les coordonnées ne changent que si la lecture réussit ;
    ''' Message vaut alors "OK".
    ''' </summary>
    Public Sub LectureFichierMeteoEPW(ByVal FileName As String, ByVal TableauMeteo(,) As String, ByRef Latitude As Double, ByRef Longitude As Double,
                                      ByRef FuseauHoraire As Double, ByRef Altitude As Double, ByRef NbItem As Integer, ByRef Message As String)
        Dim Lignes As String()
        Dim Localisation As String()
        Dim Champs As String()
        Dim Lieu(3) As Double
        Dim NbHeures As Integer = 0
        Dim Valeur As Double

        If Not IO.File.Exists(FileName) Then
            Message = "Fichier " & FileName & " inexistant"
            Exit Sub
        End If
        Lignes = IO.File.ReadAllLines(FileName)
        Localisation = If(Lignes.Length > 0, Lignes(0).Split(","c), New String() {})
        If Localisation.Length < 10 OrElse Localisation(0).Trim() <> "LOCATION" Then
            Message = "Fichier " & FileName & " : ligne LOCATION absente"
            Exit Sub
        End If
        For i As Integer = 0 To 3
            If Not Double.TryParse(Localisation(6 + i), Globalization.NumberStyles.Float, Invariant, Lieu(i)) Then
                Message = "Fichier " & FileName & " : ligne LOCATION erronée"
                Exit Sub
            End If
        Next

        ' Les lignes d'en-tête commencent par un mot-clé, les lignes horaires par l'année
        For Each Ligne As String In Lignes
            If Ligne.Length = 0 OrElse Not Char.IsDigit(Ligne(0)) Then Continue For
            Champs = Ligne.Split(","c)
            ' Il faut au moins les champs jusqu'à la vitesse du vent (n° 21)
            If NbHeures = NbHeuresAn OrElse Champs.Length < 22 Then
                Message = "Fichier " & FileName & " : ligne horaire " & (NbHeures + 1) & " erronée"
                Exit Sub
            End If
            NbHeures += 1
            For j As Integer = 0 To Math.Min(Champs.Length - 1, TableauMeteo.GetUpperBound(1))
                TableauMeteo(NbHeures, j) = Champs(j).Trim()
            Next
            For Each j As Integer In {6, 8, 9, 12, 13, 14, 15, 20, 21}
                If Not Double.TryParse(Champs(j), Globalization.NumberStyles.Float, Invariant, Valeur) Then
                    Message = "Fichier " & FileName & " : valeur erronée à l'heure " & NbHeures
                    Exit Sub
                End If
            Next
        Next
        If NbHeures < NbHeuresAn Then
            Message = "Fichier " & FileName & " : " & NbHeures & " heures lues au lieu de " & NbHeuresAn
            Exit Sub
        End If

        Latitude = Lieu(0)
        Longitude = Lieu(1)
        FuseauHoraire = Lieu(2)
        Altitude = Lieu(3)
        NbItem = NbHeures
        Message = "OK"
    End Sub

    ''' <summary>
    ''' Répartit les champs EPW lus dans les séries horaires (indices 1 à 8760) : température sèche
    ''' (°C), humidité relative (%), rayonnements global horizontal, direct normal, diffus et
    ''' infrarouge (W/m²), direction (°) et vitesse (m/s) du vent, pression (Pa). L'indice 0 reprend
    ''' la dernière heure de l'année, qui précède la première.
    ''' </summary>
    Public Sub AffectationMeteo(ByVal TableauMeteo(,) As String, ByVal T2m() As Single, ByVal RH() As Single, ByVal G() As Single, ByVal Gb() As Single,
                                ByVal Gd() As Single, ByVal IR() As Single, ByVal WS10m() As Single, ByVal WD10m() As Single, ByVal SP() As Single)
        For Heure As Integer = 1 To NbHeuresAn
            T2m(Heure) = Single.Parse(TableauMeteo(Heure, 6), Invariant)
            RH(Heure) = Single.Parse(TableauMeteo(Heure, 8), Invariant)
            SP(Heure) = Single.Parse(TableauMeteo(Heure, 9), Invariant)
            IR(Heure) = Single.Parse(TableauMeteo(Heure, 12), Invariant)
            G(Heure) = Single.Parse(TableauMeteo(Heure, 13), Invariant)
            Gb(Heure) = Single.Parse(TableauMeteo(Heure, 14), Invariant)
            Gd(Heure) = Single.Parse(TableauMeteo(Heure, 15), Invariant)
            WD10m(Heure) = Single.Parse(TableauMeteo(Heure, 20), Invariant)
            WS10m(Heure) = Single.Parse(TableauMeteo(Heure, 21), Invariant)
        Next
        For Each Serie As Single() In {T2m, RH, G, Gb, Gd, IR, WS10m, WD10m, SP}
            Serie(0) = Serie(NbHeuresAn)
        Next
    End Sub

    ''' <summary>
    ''' Lit un fichier de charge horaire : après NbLignesIgnorees lignes, une ligne d'en-tête dont les
    ''' noms de colonnes vont dans TabEntete, puis 8760 lignes horaires dont les colonnes vont dans
    ''' Tableau(DecalageLigne + heure - 1, DecalageColonne + colonne). Les colonnes sont séparées par
    ''' une tabulation ou un point-virgule, les décimales par un point ; les nombres sont rangés au
    ''' format de la langue du PC. Erreur reste à "OK" sauf si le fichier manque ou est incomplet.
    ''' </summary>
    Public Sub LectureFichierTexte(ByVal FileName As String, ByVal Tableau(,) As String, ByVal TabEntete() As String, ByVal DecalageLigne As Integer,
                                   ByVal DecalageColonne As Integer, ByRef Erreur As String, ByVal NbLignesIgnorees As Integer)
        Dim Lignes As New List(Of String)
        Dim Champs As String()
        Dim NbColonnes As Integer = Tableau.GetUpperBound(1) + 1 - DecalageColonne
        Dim Valeur As Double

        If Not IO.File.Exists(FileName) Then
            Erreur = "Fichier " & FileName & " inexistant"
            Exit Sub
        End If
        For Each Ligne As String In IO.File.ReadAllLines(FileName).Skip(NbLignesIgnorees)
            If Ligne.Trim().Length > 0 Then Lignes.Add(Ligne)
        Next
        If Lignes.Count < NbHeuresAn + 1 Then
            Erreur = "Fichier " & FileName & " incomplet : " & Math.Max(0, Lignes.Count - 1) & " heures au lieu de " & NbHeuresAn
            Exit Sub
        End If

        Champs = Lignes(0).Split(Separateurs)
        For j As Integer = 0 To Math.Min(Champs.Length, TabEntete.Length) - 1
            TabEntete(j) = Champs(j).Trim()
        Next
        For i As Integer = 1 To NbHeuresAn
            Champs = Lignes(i).Split(Separateurs)
            If Champs.Length < NbColonnes Then
                Erreur = "Fichier " & FileName & " : ligne " & i & " incomplète"
                Exit Sub
            End If
            For j As Integer = 0 To NbColonnes - 1
                Tableau(DecalageLigne + i - 1, DecalageColonne + j) = Champs(j).Trim()
                If Double.TryParse(Champs(j), Globalization.NumberStyles.Float, Invariant, Valeur) Then
                    Tableau(DecalageLigne + i - 1, DecalageColonne + j) = CStr(Valeur)
                End If
            Next
        Next
    End Sub

#End Region

#Region "Calcul numérique"

    ''' <summary>
    ''' Résout le système tridiagonal Matrice x VecteurT = VecteurB sur les indices 1 à
    ''' DimensionMatrice (algorithme de Thomas). Seules les diagonales Matrice(i, i - 1), Matrice(i,
    ''' i) et Matrice(i, i + 1) sont lues. Un pivot nul arrête la résolution et est signalé dans
    ''' Message.
    ''' </summary>
    Public Sub MethodeThomas(ByVal Matrice(,) As Double, ByVal VecteurB() As Double, ByVal VecteurT() As Double, ByVal DimensionMatrice As Integer, ByRef Message As String)
        Dim CPrime(DimensionMatrice) As Double
        Dim DPrime(DimensionMatrice) As Double
        Dim Pivot As Double

        For i As Integer = 1 To DimensionMatrice
            Pivot = Matrice(i, i)
            If i > 1 Then Pivot -= Matrice(i, i - 1) * CPrime(i - 1)
            If Pivot = 0 Then
                Message = "Méthode de Thomas : pivot nul à la ligne " & i
                Exit Sub
            End If
            If i < DimensionMatrice Then CPrime(i) = Matrice(i, i + 1) / Pivot
            DPrime(i) = VecteurB(i)
            If i > 1 Then DPrime(i) -= Matrice(i, i - 1) * DPrime(i - 1)
            DPrime(i) /= Pivot
        Next
        VecteurT(DimensionMatrice) = DPrime(DimensionMatrice)
        For i As Integer = DimensionMatrice - 1 To 1 Step -1
            VecteurT(i) = DPrime(i) - CPrime(i) * VecteurT(i + 1)
        Next
    End Sub

    ''' <summary>
    ''' Identifie par moindres carrés (Gauss-Newton) les paramètres du modèle du bâtiment
    ''' Besoins = UA x DegresHeures - Asol x GVertical - Aint, avec Parametres = (UA, Asol, Aint)
    ''' comme valeurs initiales puis résultat. Les vecteurs sont les moyennes horaires des NbMois
    ''' mois retenus (indices 0 à NbMois - 1). Les paramètres restent inchangés si le système est
    ''' singulier (moins de trois mois indépendants).
    ''' </summary>
    Public Sub GaussNewton(ByVal DegresHeures() As Double, ByVal GVertical() As Double, ByVal Besoins() As Double, ByVal Parametres() As Double,
                           ByVal NbIterMax As Integer, ByVal Tolerance As Double, ByVal NbMois As Integer)
        Dim JtJ(2, 2) As Double
        Dim JtR(2) As Double
        Dim Jacobien(2) As Double
        Dim Residu As Double
        Dim Pas(2) As Double

        For Iter As Integer = 1 To NbIterMax
            Array.Clear(JtJ, 0, JtJ.Length)
            Array.Clear(JtR, 0, JtR.Length)
            For k As Integer = 0 To NbMois - 1
                ' Dérivées du modèle par rapport à UA, Asol et Aint
                Jacobien(0) = DegresHeures(k)
                Jacobien(1) = -GVertical(k)
                Jacobien(2) = -1
                Residu = Besoins(k) - (Parametres(0) * DegresHeures(k) - Parametres(1) * GVertical(k) - Parametres(2))
                For i As Integer = 0 To 2
                    JtR(i) += Jacobien(i) * Residu
                    For j As Integer = 0 To 2
                        JtJ(i, j) += Jacobien(i) * Jacobien(j)
                    Next
                Next
            Next
            If Not ResolutionGauss(JtJ, JtR, Pas) Then Exit Sub
            For i As Integer = 0 To 2
                Parametres(i) += Pas(i)
            Next
            If Math.Sqrt(Pas(0) ^ 2 + Pas(1) ^ 2 + Pas(2) ^ 2) < Tolerance Then Exit Sub
        Next
    End Sub

    ' Résout le système linéaire A x = B (élimination de Gauss avec pivot partiel) ; faux si A est singulière
    Private Function ResolutionGauss(ByVal A(,) As Double, ByVal B() As Double, ByVal X() As Double) As Boolean
        Dim N As Integer = B.Length
        Dim M(N - 1, N) As Double
        Dim Ligne As Integer
        Dim Echelle As Double = 0

        For i As Integer = 0 To N - 1
            For j As Integer = 0 To N - 1
                M(i, j) = A(i, j)
                Echelle = Math.Max(Echelle, Math.Abs(A(i, j)))
            Next
            M(i, N) = B(i)
        Next
        For Col As Integer = 0 To N - 1
            Ligne = Col
            For i As Integer = Col + 1 To N - 1
                If Math.Abs(M(i, Col)) > Math.Abs(M(Ligne, Col)) Then Ligne = i
            Next
            If Math.Abs(M(Ligne, Col)) <= 0.000000000001 * Echelle Then Return False
            For j As Integer = 0 To N
                Dim Tampon As Double = M(Col, j)
                M(Col, j) = M(Ligne, j)
                M(Ligne, j) = Tampon
            Next
            For i As Integer = Col + 1 To N - 1
                Dim Facteur As Double = M(i, Col) / M(Col, Col)
                For j As Integer = Col To N
                    M(i, j) -= Facteur * M(Col, j)
                Next
            Next
        Next
        For i As Integer = N - 1 To 0 Step -1
            X(i) = M(i, N)
            For j As Integer = i + 1 To N - 1
                X(i) -= M(i, j) * X(j)
            Next
            X(i) /= M(i, i)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Droite des moindres carrés Y = Pente x X + OrdonneeOrigine sur les indices 0 à NbPoints - 1.
    ''' Avec des X tous égaux, la pente est nulle et l'ordonnée à l'origine est la moyenne des Y.
    ''' </summary>
    Public Sub RegressionLineaire(ByVal X() As Double, ByVal Y() As Double, ByRef Pente As Double, ByRef OrdonneeOrigine As Double, ByVal NbPoints As Integer)
        Dim SommeX, SommeY, SommeXX, SommeXY As Double
        Dim Denominateur As Double

        If NbPoints = 0 Then
            Pente = 0
            OrdonneeOrigine = 0
            Exit Sub
        End If
        For i As Integer = 0 To NbPoints - 1
            SommeX += X(i)
            SommeY += Y(i)
            SommeXX += X(i) * X(i)
            SommeXY += X(i) * Y(i)
        Next
        Denominateur = NbPoints * SommeXX - SommeX * SommeX
        If Denominateur = 0 Then
            Pente = 0
        Else
            Pente = (NbPoints * SommeXY - SommeX * SommeY) / Denominateur
        End If
        OrdonneeOrigine = (SommeY - Pente * SommeX) / NbPoints
    End Sub

    ''' <summary>
    ''' Racines réelles de A x³ + B x² + C x + D = 0, rangées de la plus grande (X1) à la plus petite ;
    ''' NbRacines en donne le nombre (racines multiples comptées autant de fois), les places vides
    ''' valent 0. Le polynôme se réduit au second ou au premier degré quand A, puis B, sont nuls.
    ''' </summary>
    Public Sub ResolutionDegre3(ByVal A As Double, ByVal B As Double, ByVal C As Double, ByVal D As Double,
                                ByRef X1 As Double, ByRef X2 As Double, ByRef X3 As Double, ByRef NbRacines As Integer)
        Dim Racines As New List(Of Double)
        Dim Discriminant As Double

        If A = 0 Then
            If B = 0 Then
                If C <> 0 Then Racines.Add(-D / C)
            Else
                Discriminant = C * C - 4 * B * D
                If Discriminant >= 0 Then
                    Racines.Add((-C + Math.Sqrt(Discriminant)) / (2 * B))
                    Racines.Add((-C - Math.Sqrt(Discriminant)) / (2 * B))
                End If
            End If
        Else
            ' Forme réduite t³ + p t + q = 0 avec x = t - a / 3
            Dim a2 As Double = B / A, a1 As Double = C / A, a0 As Double = D / A
            Dim p As Double = a1 - a2 * a2 / 3
            Dim q As Double = 2 * a2 * a2 * a2 / 27 - a2 * a1 / 3 + a0
            Discriminant = q * q / 4 + p * p * p / 27
            If Discriminant > 0 OrElse p = 0 Then
                ' Une seule racine réelle (formule de Cardan)
                Dim RacineDisc As Double = Math.Sqrt(Math.Max(Discriminant, 0))
                Racines.Add(RacineCubique(-q / 2 + RacineDisc) + RacineCubique(-q / 2 - RacineDisc) - a2 / 3)
            Else
                ' Trois racines réelles (méthode trigonométrique)
                Dim Rayon As Double = 2 * Math.Sqrt(-p / 3)
                Dim Angle As Double = Math.Acos(Math.Max(-1, Math.Min(1, 3 * q / (p * Rayon))))
                For k As Integer = 0 To 2
                    Racines.Add(Rayon * Math.Cos((Angle - 2 * Math.PI * k) / 3) - a2 / 3)
                Next
            End If
            ' Un pas de Newton affine chaque racine
            For i As Integer = 0 To Racines.Count - 1
                Dim x As Double = Racines(i)
                Dim Derivee As Double = (3 * A * x + 2 * B) * x + C
                If Derivee <> 0 Then Racines(i) = x - (((A * x + B) * x + C) * x + D) / Derivee
            Next
        End If

        Racines.Sort()
        Racines.Reverse()
        NbRacines = Racines.Count
        X1 = If(NbRacines > 0, Racines(0), 0)
        X2 = If(NbRacines > 1, Racines(1), 0)
        X3 = If(NbRacines > 2, Racines(2), 0)
    End Sub

    Private Function RacineCubique(ByVal x As Double) As Double
        Return Math.Sign(x) * Math.Pow(Math.Abs(x), 1 / 3)
    End Function

#End Region

End Module
