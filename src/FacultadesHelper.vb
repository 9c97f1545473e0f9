''' <summary>
''' Holds fixed three-digit faculty codes as string constants.
''' </summary>
Module FacultadesHelper
    Friend Const HABITAT = "015"
    Friend Const ESTOMATOLOGIA = "011"
    Friend Const MEDICINA = "009"
    Friend Const HUASTECA = "092"
    Friend Const ECONOMIA = "019"
    Friend Const DERECHO = "020"
    Friend Const GARSALIN = "795"
    Friend Const CONTADURIA = "018"
End Module
