Imports System.ComponentModel
Imports SellaVia

Namespace HDBS

    ''' <summary>
    ''' EndSupport and Calculation are the zero members of their enums, so an uninitialised
    ''' SupportType or ShearReinforcementInputType means those.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface ICommon
        Inherits IBaseCommon


#Region "Eigenschaften"


        ''' <summary>
        ''' Unterstützungstyp
        ''' </summary>
        ''' <value>RadioButtons</value>
        ''' <remarks></remarks>
        Property SupportType As ESupportType


        ''' <summary>
        ''' Eingabeoption für die Querkraftbewehrung
        ''' </summary>
        ''' <value>ComboBox</value>
        ''' <remarks></remarks>
        Property ShearReinforcementInputType As EShearReinforcementInputType

#End Region


    End Interface

End Namespace
