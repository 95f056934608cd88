''' <summary>
''' Members with no explicit value count up from 0 in declared order, and COM clients see only the
''' integers, so reordering or inserting members changes what existing callers mean.
''' </summary>
Public Enum exportType As Integer
  etExcel
  etAccess
  etXML
End Enum

Public Enum extMedium As Integer
  extMediumAir
  extMediumSeaWater
End Enum

'Phase selector for getting or setting results
Public Enum fntFluidPhase As Integer
  fntOverall
  fntVapour
  fntLightLiquid
  fntHeavyLiquid
  fntMixedLiquid
End Enum

'List of property methods
Public Enum fntEnthMethod As Integer
  fntIdealGas
  fntPengRobinson
  fntSRK
  fntLeeKesler
End Enum

'List of Default 2 phase flow regimes
Public Enum fntFlowRegime As Integer
  fntUnknown
  fntSinglePhase
  fntDispersed
  fntBubble
  fntSlug
  fntStartified
  fntWave
  fntAnnular
  fntSegregated
  fntDistributed
  fntIntermittent
  fntTransition
  fntMist
End Enum

'List of pressure drop methods
Public Enum fntPresDropMethod As Integer
  fntIsothermalGas
  fntAdiabaticGas
  fntBeggsAndBrill
  fntDukler
  fntOrkisewski
  fntLockhart
  fntBeggsNoAcc
  fntBeggsHomogeneous
End Enum

Public Enum fntTeeAngle As Integer
  fntTee30
  fntTee45
  fntTee60
  fntTee90
End Enum

Public Enum fntPipeEnd As Integer
  fntUpstream
  fntDownstream
End Enum

Public Enum fntNodeEnd As Integer
  fntUpstream
  fntDownstream
  ''' <summary>
  ''' fntBranch takes the implicit value 2, and the aliases below are fixed at 2, so a member
  ''' added before it would split them apart.
  ''' </summary>
  fntBranch

  'Alias for fntBranch
  fntExtraOutlet = 2
  fntExtraInlet = 2

End Enum

''' <summary>
''' Values match fntNodeEnd at 0, 1 and 2, so a tee end and a node end can be swapped by value.
''' </summary>
Public Enum fntTeeEnd As Integer
  fntUpstream
  fntDownstream
  fntBranch

End Enum

Public Enum fntPsvType As Integer
  fntBalanced
  fntConventional
  fntPilot
End Enum

'Alphabetic list of common materials
Public Enum fntPipeMaterial As Integer
  fntCarbonSteel
  fntStainlessSteel
End Enum

'List of solvers
Public Enum fntLoopSolver As Integer
  fntNewton
  fntBroyden
  fntConvergent
  fntConjugateGradient
  fntQuasiNewton
  fntOneStep
End Enum

'List of calculation modes
Public Enum fntCalcMode As Integer
  fntRate
  fntDesign
  fntDebottleneck
End Enum

'List of scenario modes
Public Enum fntScenarioMode As Integer
  fntCurrent
  fntAll
  fntSelected
End Enum

'Alphabetic list of VLE methods
Public Enum fntVleMethod As Integer
  fntCompressibleGas
  fntPengRobinson
  fntSRK
  fntVapourPressure
End Enum

'List of temperature specifications
Public Enum fntTempSpec As Integer
  fntActual
  fntSuperHeat
  fntSubCool
End Enum

'List of OEL fractions
Public Enum fntContingency As Integer
  fntOperating
  fntFire
End Enum

'List of C-Factor selection basis
Public Enum fntKbasis As Integer
  fntTotalPressure
  fntStaticPressure
End Enum

Public Enum fntVariableStatus As Integer
  ''' <summary>
  ''' This member is explicit, so status checks must compare with -32767, not zero.
  ''' </summary>
  fntUnknownValue = -32767
End Enum

'Alphabetic list of recent enthalpy evaluation options
Public Enum fntKeBasis As Integer
  fntInletVelocity
  fntZeroVelocity
End Enum

''' <summary>
''' fntYes is 1, while VB converts True to -1, so Boolean values need an explicit mapping.
''' </summary>
Public Enum fntYesNo As Integer
  fntNo
  fntYes
End Enum

''' <summary>
''' With no type given, the underlying type is Integer, as for the others.
''' </summary>
Public Enum fntCompType
  fntHC
  fntMisc
  fntAmine
  fntAlcohol
  fntKetone
  fntAldehyde
  fntEster
  fntCarbacid
  fntHalogen
  fntNitrile
  fntPhenol
  fntEther
End Enum

Public Enum fntCompBasis As Integer
  fmtMolWt
  fntMoles
  fntMass
End Enum

Public Enum VcEstimateType
  VcePitzer
End Enum

Public Enum TcEstimateType
  TceApi
  TceCavett
End Enum

Public Enum PcEstimateType
  PceApi
  PceCavett
  PceLeeKelser
End Enum

Public Enum importType
  itExcel
  itAccess
  itXML
End Enum

Public Enum bipType
  ''' <summary>
  ''' bipKij and bipAij share 0, so 0 reads back as the first name. bipNone is -1, below every
  ''' other member.
  ''' </summary>
  bipKij = 0
  bipAij = 0
  bipBij = 1
  bipCij = 2
  bipNone = -1
End Enum
