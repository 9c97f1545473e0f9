' Holds the student status enumeration, the plan modality enumeration and an extension method that
' gives an enum value's display text from its Description attribute. The status values are the
' numbers sent as @estatus by the AlumnosBajas commands.
Imports System.ComponentModel

Public Module Enumeradores

    ''' <summary>
    ''' Devuelve la descripción del Enum
    ''' </summary>
    ''' <param name="value">Valor del Enum</param>
    ''' <returns>String con la descripción del Enum</returns>
    <System.Runtime.CompilerServices.Extension>
    Public Function GetDescription(value As [Enum]) As String

        ' GetField finds the field by the member's name, so the value must be a named member of
        ' its enum.
        Dim fieldInfo = value.[GetType]().GetField(value.ToString())
        Dim descriptionAttributes = DirectCast(
            fieldInfo.GetCustomAttributes(
                GetType(DescriptionAttribute),
                False),
                DescriptionAttribute())

        ' Falls back to the member name when no Description is present;
        ' ESTATUSS.INSCRITO_SS.GetDescription() gives "Inscrito (Servicio Social)".
        Return If(
            descriptionAttributes IsNot Nothing AndAlso
            descriptionAttributes.Length > 0, descriptionAttributes(0).Description, value.ToString())

    End Function

    Public Enum ESTATUSS
        <Description("desconocido")>
        DESCONOCIDO = -1

        <Description("Baja por abandono")>
        BAJA_ABANDONO = 0

        <Description("Inscrito")>
        INSCRITO = 1

        <Description("Baja temporal")>
        BAJA_TEMPORALL = 2

        <Description("Baja definitiva")>
        BAJA_DEFINITIVA = 3

        <Description("Egresado")>
        EGRESADO = 4

        <Description("Titulado")>
        TITULADO = 5

        <Description("Pasante")>
        PASANTE = 6

        <Description("Inscrito (Movilidad)")>
        INSCRITO_MOVILIDAD = 7

        <Description("Intercambio")>
        INTERCAMBIO = 8

        <Description("Tesista")>
        TESISTA = 9

        <Description("Graduado")>
        GRADUADO = 10

        <Description("Inscrito (Sin Materias)")>
        INSCRITO_NO_MATERIAS = 11

        <Description("NuevoIngreso")>
        NUEVO_INGRESOO = 12

        <Description("Inscrito (Servicio Social)")>
        INSCRITO_SS = 13

        <Description("Inscrito (Prácticas Profesionales)")>
        INSCRITO_PP = 14

        <Description("Baja (Reglamentaria)")>
        BAJA_DEFINITIVA_REGLAMENTARIA = 15

        <Description("Inscrito (Condicionado)")>
        INSCRITO_CONDICIONADO = 16

        <Description("Reinscripción")>
        REINSCRIPCION = 17

        <Description("Reingreso")>
        REINGRESOO = 18

        ''' <summary>
        ''' 99 is out of sequence and SUSPENDIDO = 20 follows it, so the declaration order does not
        ''' match the numeric order.
        ''' </summary>
        <Description("No aplica")>
        NO_APLICA = 99

        <Description("Suspendido")>
        SUSPENDIDO = 20
    End Enum

    ''' <summary>
    ''' Declared with MATERIAS first although CREDITOS has the lower value; only the numbers matter.
    ''' </summary>
    Friend Enum MODALIDAD_PLAN
        MATERIAS = 2
        CREDITOS = 1
    End Enum



End Module
