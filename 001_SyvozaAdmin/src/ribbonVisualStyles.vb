''' <summary>Style visuel enregistré dans les options d'administration (adminOptions.visualStyle).</summary>
Public Enum ribbonVisualStyles
    blue
End Enum
