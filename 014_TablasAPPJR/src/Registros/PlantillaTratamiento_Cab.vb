Namespace Registros
''' <summary>
''' This structure has no ToString override, and its Id is an Integer, the same type as
''' PlantillaTratamiento_Lin.Id.
''' </summary>
Public Structure PlantillaTratamiento_Cab
    Public Categoria As String
    Public CodPlantilla As Integer
    Public Id As Integer
End Structure
End Namespace
