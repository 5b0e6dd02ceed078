''' <summary>
''' Codes entiers rangés dans le projet et les fichiers de besoins, nommés pour le calcul.
''' </summary>
Public Enum enumVarianteSysteme
    Thermodynamique_MTA_ECS = 1000
    Thermodynamique_MTA_ECS_Rafraichissement = 3000
    CESI_SolairePhotovoltaique_SansMTA_ECS = 4000
End Enum

' Exposition au vent de la piscine extérieure (Piscine_Exposition)
Public Enum enumSituationPiscineExposition
    Ombragee = 0
    Abritee = 1
    Exposee = 2
End Enum

' Type de piscine (Piscine_Type)
Public Enum enumTypePiscine
    Hors_Terre_Bache = 0
    Hors_Terre_Dur = 1
    Semi_Enterree = 2
    Enterree = 3
End Enum

' Type d'émetteur de chauffage (Type_Emetteur : 0 pour les radiateurs basse température, 1 pour
' le plancher chauffant)
Public Enum enumTypeEmetteur
    Basse_T = 0
End Enum

' Origine des besoins de la piscine (Piscine_OptionCalcul : 0 pour le fichier de charge horaire)
Public Enum OptionCalculPiscine
    ParametragePuissanceMaxi = 0
End Enum
