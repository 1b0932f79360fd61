' Holds an immutable concrete material: a name and an elastic modulus, both fixed at construction.
' It shows the name when converted to text. ValueEquals compares by content, so callers such as
' the GeneralStatements.Concrete setter can skip change notifications for equivalent materials.
Option Explicit On
Option Strict On

''' <summary>Represents a Concrete class which contains all needed Material information.</summary>
<Serializable, System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
Public Class Concrete

#Region " Self "

#Region " Constructor "

    Public Sub New(ByVal name As String, ByVal eModul As Double)
        Me.mName = name
        Me.mEModul = eModul
    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property Name() As String
        Get
            Return Me.mName
        End Get
    End Property

    Public ReadOnly Property EModul() As Double
        Get
            Return Me.mEModul
        End Get
    End Property

#End Region

#Region " Methods "

    Public Overrides Function ToString() As String
        Return Me.mName
    End Function


#End Region

#Region " Fields "

    Private mName As String
    Private mEModul As Double

#End Region

#End Region

#Region " Other "

    ''' <summary>
    ''' Returns False for Nothing. Otherwise names must match exactly and moduli must lie within
    ''' 0.001, so 30000 and 30000.0005 match but 30000 and 30000.002 do not.
    ''' </summary>
    Public Function ValueEquals(ByVal con As Concrete) As Boolean
        If con Is Nothing Then
            Return False
        End If

        Return (Me.Name = con.Name And Math.Abs(Me.EModul - con.EModul) < 0.001)
    End Function

#End Region

End Class
