Imports System.Reflection

Namespace Dados
''' <summary>
''' Systems a license can cover, numbered 1 to 37 in declaration order, each also tagged with a
''' SistemaFlags pair of numbers.
''' </summary>
<Obfuscation(Exclude:=True, ApplyToMembers:=True)> _
Public Enum SistemaEnum
    ''' <summary>
    ''' The explicit value 1 starts the numbering, so each later member is one more than the one
    ''' before. In the SistemaFlags pairs, the second number runs from 0 to 7 before the first
    ''' number rises by one, so every member gets a distinct pair. For example, PrServ_Crb has value
    ''' 33 and pair (4, 0).
    ''' </summary>
    <SistemaFlags(0, 0)> PcGold_Atf = 1
    <SistemaFlags(0, 1)> PcGold_Aut
    <SistemaFlags(0, 2)> PcGold_Ctb
    <SistemaFlags(0, 3)> PcGold_Cxa
    <SistemaFlags(0, 4)> PcGold_Gpr
    <SistemaFlags(0, 5)> PcGold_Gps
    <SistemaFlags(0, 6)> PcGold_Irj
    <SistemaFlags(0, 7)> PcGold_Lfs
    <SistemaFlags(1, 0)> PcGold_Lur
    <SistemaFlags(1, 1)> PcGold_Ofc
    <SistemaFlags(1, 2)> PcGold_Ptc
    <SistemaFlags(1, 3)> PcGold_Tri
    <SistemaFlags(1, 4)> PrComp_Bco
    <SistemaFlags(1, 5)> PrComp_Cpg
    <SistemaFlags(1, 6)> PrComp_Cpr
    <SistemaFlags(1, 7)> PrComp_Crb
    <SistemaFlags(2, 0)> PrComp_Emp
    <SistemaFlags(2, 1)> PrComp_Est
    <SistemaFlags(2, 2)> PrComp_Vda
    <SistemaFlags(2, 3)> PrServ_Bco
    <SistemaFlags(2, 4)> PrServ_Cpg
    <SistemaFlags(2, 5)> PrServ_Cpr
    <SistemaFlags(2, 6)> PrServ_Emp
    <SistemaFlags(2, 7)> PrServ_Est
    <SistemaFlags(3, 0)> PrServ_Vda
    <SistemaFlags(3, 1)> PrWork_Ase
    <SistemaFlags(3, 2)> ProBi_Pbi
    <SistemaFlags(3, 3)> PrPonto_Prp
    <SistemaFlags(3, 4)> PrGid_Web
    <SistemaFlags(3, 5)> PrGid_Efd
    <SistemaFlags(3, 6)> PrGid_Imp
    <SistemaFlags(3, 7)> PrGid_Sin
    <SistemaFlags(4, 0)> PrServ_Crb
    <SistemaFlags(4, 1)> PrGid_Nfe
    <SistemaFlags(4, 2)> PrGid_Cnd
    <SistemaFlags(4, 3)> PrGid_Cat
    <SistemaFlags(4, 4)> PrGid_Pgd
End Enum
End Namespace
