''' <summary>Mode d'ouverture d'une grille ou d'un bon : modification, consultation, lecture seule, zoom.</summary>
Public Enum ModeVisualisation
    Modification = 0
    CONSULTATION = 1
    EnLecture = 2
    zoom = 3
End Enum
