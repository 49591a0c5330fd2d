Imports System
Imports System.Data.Common
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.Web
Imports DevExpress.Data.Filtering
Imports System.Drawing

Partial Public Class MLUnitConversion
    Inherits ZENVETRO.CALRATRO.MLClassInherit

#Region "Enum"
    ''' <summary>
    ''' Only KM is given a value, so each later member is one more than the one above it: Mtr is 2,
    ''' DM is 3, and so on. Zero is not a member, so a default-valued variable of this type matches
    ''' no unit.
    ''' </summary>
    Public Enum MLUnitConstant
        KM = 1
        Mtr
        DM
        CM
        MM
        Micr
        Nm
        Ang
        Inh
        Ft
        Yd
        Dam
        Mi
        Rd
        Fur
        Fm
        Cb
        Leal
        Leas
        ''' <summary>
        ''' The numeric values depend only on position, so inserting, removing or reordering a
        ''' member changes the value of every member after it.
        ''' </summary>
        Nmi
        NL
        Dg
        Cg
        G
        Dag
        Hg
        Kg
        Gr
        Kt
        Mg
        Mcg
        Oz
        Lb
        Tn
        MT
        SqKM
        HA
        Ac
        SqCM
        SqM
        SqDM
        SqMM
        SqIN
        SqFt
        SqYd
        SqRd
        SqMi
        Daa
        Ar
        Twp
        Hstd
        Roo
        Pr
        CuIn
        CuFt
        CuYd
        CuCm
        CuDm
        CuMtr
        CuMm
        CuKm
        CuHm
        CuDam
        Kl
        Hl
        Dal
        L
        Dl
        Cl
        Ml
        Bbl
        Gal
        Cup
        Imp
        C
        K
        F
        Ra
        De
        N
        Re
        Ro
    End Enum
#End Region

End Class

''' <summary>
''' Holds only nested enums and adds no members of its own.
''' </summary>
Public Class MLUnitSystem
    Inherits ZENVETRO.CALRATRO.MLClassInherit

#Region "Enum"
    ''' <summary>
    ''' No member is given a value, so CGS is 0 and US is 4.
    ''' </summary>
    Public Enum UnitsSystemsCodeConstEnum
        CGS
        MKS
        MTS
        SI
        US
    End Enum

    ''' <summary>
    ''' Length is 0, so an unset variable of this type equals Length. Height is 3.
    ''' </summary>
    Public Enum UnitsTypeConstEnum
        Length
        Distance
        Displacement
        Height

    End Enum
   
#End Region


End Class
