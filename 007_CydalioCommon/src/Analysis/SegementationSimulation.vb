' Holds one segmentation scenario as ten parallel segment slots, A through J, plus a parent sum, a
' running sum and the chosen simulation kind. Each slot has four figures: a Double value, an
' Integer number, an Integer contribution and an Integer member count. Callers build an instance
' with either constructor, fill the slots through the public properties, and read the combined
' segment count back from SegmentNumber_Total. Clone copies every field, including the ones with
' no public setter, so a caller can branch a scenario and change the copy without touching the
' original.
Namespace Analysis
Partial Public Class SegementationSimulation
    ''' <summary>
    ''' Sets every numeric field to zero and the simulation kind to Simulation_ABC, so a fresh
    ''' instance reports zero for every slot and a SegmentNumber_Total of 0 until values are
    ''' assigned. The parameterised constructor runs this body first and then overrides only the
    ''' simulation kind.
    ''' </summary>
    Public Sub New()

        mvarParentSum = 0
        mvarRunningSum = 0

        mvarSegmentValue_A = 0
        mvarSegmentValue_B = 0
        mvarSegmentValue_C = 0
        mvarSegmentValue_D = 0
        mvarSegmentValue_E = 0
        mvarSegmentValue_F = 0
        mvarSegmentValue_G = 0
        mvarSegmentValue_H = 0
        mvarSegmentValue_I = 0
        mvarSegmentValue_J = 0

        mvarSegmentNumber_A = 0
        mvarSegmentNumber_B = 0
        mvarSegmentNumber_C = 0
        mvarSegmentNumber_D = 0
        mvarSegmentNumber_E = 0
        mvarSegmentNumber_F = 0
        mvarSegmentNumber_G = 0
        mvarSegmentNumber_H = 0
        mvarSegmentNumber_I = 0
        mvarSegmentNumber_J = 0

        mvarSegmentContribution_A = 0
        mvarSegmentContribution_B = 0
        mvarSegmentContribution_C = 0
        mvarSegmentContribution_D = 0
        mvarSegmentContribution_E = 0
        mvarSegmentContribution_F = 0
        mvarSegmentContribution_G = 0
        mvarSegmentContribution_H = 0
        mvarSegmentContribution_I = 0
        mvarSegmentContribution_J = 0

        mvarSegmentMember_A = 0
        mvarSegmentMember_B = 0
        mvarSegmentMember_C = 0
        mvarSegmentMember_D = 0
        mvarSegmentMember_E = 0
        mvarSegmentMember_F = 0
        mvarSegmentMember_G = 0
        mvarSegmentMember_H = 0
        mvarSegmentMember_I = 0
        mvarSegmentMember_J = 0

        ' Simulation_ABC is the default kind for any instance built without an explicit
        ' simulation, including the blank instance Clone starts from before it copies the source's
        ' kind over it.
        mvarSimulation = SimulationeEnum.Simulation_ABC

    End Sub

    ''' <summary>
    ''' Returns a new instance whose fields all equal this one's at the moment of the call. Every
    ''' field is a Double, an Integer or an enum, which are value types, so the copy and the
    ''' original share no state. Setting SegmentValue_A on the clone to 7.5 leaves the original's
    ''' SegmentValue_A unchanged.
    ''' </summary>
    Public Function Clone() As SegementationSimulation

        ' The parameterless constructor first resets everything to zero and Simulation_ABC. The
        ' assignments below then overwrite each of those defaults with the source's value.
        Dim oSimulation As New SegementationSimulation

        ' Clone is reached from within the class, so it can assign private fields on another
        ' instance directly. That is how RunningSum and the member counts, which have no setters,
        ' carry over to the copy.
        oSimulation.mvarParentSum = Me.mvarParentSum
        oSimulation.mvarRunningSum = Me.mvarRunningSum
        oSimulation.mvarSegmentValue_A = Me.mvarSegmentValue_A
        oSimulation.mvarSegmentValue_B = Me.mvarSegmentValue_B
        oSimulation.mvarSegmentValue_C = Me.mvarSegmentValue_C
        oSimulation.mvarSegmentValue_D = Me.mvarSegmentValue_D
        oSimulation.mvarSegmentValue_E = Me.mvarSegmentValue_E
        oSimulation.mvarSegmentValue_F = Me.mvarSegmentValue_F
        oSimulation.mvarSegmentValue_G = Me.mvarSegmentValue_G
        oSimulation.mvarSegmentValue_H = Me.mvarSegmentValue_H
        oSimulation.mvarSegmentValue_I = Me.mvarSegmentValue_I
        oSimulation.mvarSegmentValue_J = Me.mvarSegmentValue_J
        oSimulation.mvarSegmentNumber_A = Me.mvarSegmentNumber_A
        oSimulation.mvarSegmentNumber_B = Me.mvarSegmentNumber_B
        oSimulation.mvarSegmentNumber_C = Me.mvarSegmentNumber_C
        oSimulation.mvarSegmentNumber_D = Me.mvarSegmentNumber_D
        oSimulation.mvarSegmentNumber_E = Me.mvarSegmentNumber_E
        oSimulation.mvarSegmentNumber_F = Me.mvarSegmentNumber_F
        oSimulation.mvarSegmentNumber_G = Me.mvarSegmentNumber_G
        oSimulation.mvarSegmentNumber_H = Me.mvarSegmentNumber_H
        oSimulation.mvarSegmentNumber_I = Me.mvarSegmentNumber_I
        oSimulation.mvarSegmentNumber_J = Me.mvarSegmentNumber_J
        oSimulation.mvarSegmentContribution_A = Me.mvarSegmentContribution_A
        oSimulation.mvarSegmentContribution_B = Me.mvarSegmentContribution_B
        oSimulation.mvarSegmentContribution_C = Me.mvarSegmentContribution_C
        oSimulation.mvarSegmentContribution_D = Me.mvarSegmentContribution_D
        oSimulation.mvarSegmentContribution_E = Me.mvarSegmentContribution_E
        oSimulation.mvarSegmentContribution_F = Me.mvarSegmentContribution_F
        oSimulation.mvarSegmentContribution_G = Me.mvarSegmentContribution_G
        oSimulation.mvarSegmentContribution_H = Me.mvarSegmentContribution_H
        oSimulation.mvarSegmentContribution_I = Me.mvarSegmentContribution_I
        oSimulation.mvarSegmentContribution_J = Me.mvarSegmentContribution_J
        oSimulation.mvarSegmentMember_A = Me.mvarSegmentMember_A
        oSimulation.mvarSegmentMember_B = Me.mvarSegmentMember_B
        oSimulation.mvarSegmentMember_C = Me.mvarSegmentMember_C
        oSimulation.mvarSegmentMember_D = Me.mvarSegmentMember_D
        oSimulation.mvarSegmentMember_E = Me.mvarSegmentMember_E
        oSimulation.mvarSegmentMember_F = Me.mvarSegmentMember_F
        oSimulation.mvarSegmentMember_G = Me.mvarSegmentMember_G
        oSimulation.mvarSegmentMember_H = Me.mvarSegmentMember_H
        oSimulation.mvarSegmentMember_I = Me.mvarSegmentMember_I
        oSimulation.mvarSegmentMember_J = Me.mvarSegmentMember_J
        ' The simulation kind is copied last. Without this line the clone would fall back to
        ' Simulation_ABC from the constructor, whatever the source held.
        oSimulation.mvarSimulation = Me.mvarSimulation

        Return (oSimulation)

    End Function

    ''' <summary>
    ''' Friend limits this overload to code in the same assembly. It takes the simulation kind as a
    ''' plain Integer rather than as SimulationeEnum.
    ''' </summary>
    Friend Sub New(ByVal SimulationID As Integer)

        ' Visual Basic requires the chained constructor call to be the first statement. The full
        ' zeroing therefore happens before the simulation kind is assigned, and that assignment is
        ' the only field that differs from a default-built instance.
        Me.New()
        ' The Integer is stored directly into the enum field. An instance built with SimulationID
        ' = 2 holds whatever SimulationeEnum member has underlying value 2, instead of the
        ' Simulation_ABC default.
        mvarSimulation = SimulationID

    End Sub

    ''' <summary>
    ''' The member counts are readable only from inside this class and have no setter. Their values
    ''' therefore come solely from the backing fields, which the constructor sets to 0 and Clone
    ''' copies.
    ''' </summary>
    Private ReadOnly Property SegmentMember_A() As Integer
        Get
            SegmentMember_A = mvarSegmentMember_A
        End Get
    End Property
    Private ReadOnly Property SegmentMember_B() As Integer
        Get
            SegmentMember_B = mvarSegmentMember_B
        End Get
    End Property
    Private ReadOnly Property SegmentMember_C() As Integer
        Get
            SegmentMember_C = mvarSegmentMember_C
        End Get
    End Property
    Private ReadOnly Property SegmentMember_D() As Integer
        Get
            SegmentMember_D = mvarSegmentMember_D
        End Get
    End Property
    Private ReadOnly Property SegmentMember_E() As Integer
        Get
            SegmentMember_E = mvarSegmentMember_E
        End Get
    End Property
    Private ReadOnly Property SegmentMember_F() As Integer
        Get
            SegmentMember_F = mvarSegmentMember_F
        End Get
    End Property
    Private ReadOnly Property SegmentMember_G() As Integer
        Get
            SegmentMember_G = mvarSegmentMember_G
        End Get
    End Property
    Private ReadOnly Property SegmentMember_H() As Integer
        Get
            SegmentMember_H = mvarSegmentMember_H
        End Get
    End Property
    Private ReadOnly Property SegmentMember_I() As Integer
        Get
            SegmentMember_I = mvarSegmentMember_I
        End Get
    End Property
    Private ReadOnly Property SegmentMember_J() As Integer
        Get
            SegmentMember_J = mvarSegmentMember_J
        End Get
    End Property

    ''' <summary>
    ''' The ten SegmentValue properties are plain read/write wrappers over Double fields and do no
    ''' validation. Negative numbers, zero, infinities or NaN are stored as given and returned
    ''' unchanged by the getter.
    ''' </summary>
    Public Property SegmentValue_A() As Double
        Get
            SegmentValue_A = mvarSegmentValue_A
        End Get
        Set(ByVal Value As Double)
            mvarSegmentValue_A = Value
        End Set
    End Property
    Public Property SegmentValue_B() As Double
        Get
            SegmentValue_B = mvarSegmentValue_B
        End Get
        Set(ByVal Value As Double)
            mvarSegmentValue_B = Value
        End Set
    End Property
    Public Property SegmentValue_C() As Double
        Get
            SegmentValue_C = mvarSegmentValue_C
        End Get
        Set(ByVal Value As Double)
            mvarSegmentValue_C = Value
        End Set
    End Property
    Public Property SegmentValue_D() As Double
        Get
            SegmentValue_D = mvarSegmentValue_D
        End Get
        Set(ByVal Value As Double)
            mvarSegmentValue_D = Value
        End Set
    End Property
    Public Property SegmentValue_E() As Double
        Get
            SegmentValue_E = mvarSegmentValue_E
        End Get
        Set(ByVal Value As Double)
            mvarSegmentValue_E = Value
        End Set
    End Property
    Public Property SegmentValue_F() As Double
        Get
            SegmentValue_F = mvarSegmentValue_F
        End Get
        Set(ByVal Value As Double)
            mvarSegmentValue_F = Value
        End Set
    End Property
    Public Property SegmentValue_G() As Double
        Get
            SegmentValue_G = mvarSegmentValue_G
        End Get
        Set(ByVal Value As Double)
            mvarSegmentValue_G = Value
        End Set
    End Property
    Public Property SegmentValue_H() As Double
        Get
            SegmentValue_H = mvarSegmentValue_H
        End Get
        Set(ByVal Value As Double)
            mvarSegmentValue_H = Value
        End Set
    End Property
    Public Property SegmentValue_I() As Double
        Get
            SegmentValue_I = mvarSegmentValue_I
        End Get
        Set(ByVal Value As Double)
            mvarSegmentValue_I = Value
        End Set
    End Property
    Public Property SegmentValue_J() As Double
        Get
            SegmentValue_J = mvarSegmentValue_J
        End Get
        Set(ByVal Value As Double)
            mvarSegmentValue_J = Value
        End Set
    End Property
    ''' <summary>
    ''' Adds the ten segment numbers through their public getters. Slots never assigned contribute
    ''' 0, so a total over A = 3, B = 5 and all others unset is 3 + 5 = 8.
    ''' </summary>
    Public ReadOnly Property SegmentNumber_Total() As Integer
        Get
            ' The sum is computed fresh on every read rather than cached, so it always reflects
            ' the latest setter calls. Because the operands are Integer, a sum above
            ' Integer.MaxValue raises an OverflowException under Visual Basic's default overflow
            ' checking rather than wrapping around. Negative slot values are accepted and reduce
            ' the total.
            SegmentNumber_Total = Me.SegmentNumber_A + Me.SegmentNumber_B + Me.SegmentNumber_C + Me.SegmentNumber_D + Me.SegmentNumber_E + Me.SegmentNumber_F + Me.SegmentNumber_G + Me.SegmentNumber_H + Me.SegmentNumber_I + Me.SegmentNumber_J
        End Get
    End Property

    ''' <summary>
    ''' The ten SegmentNumber properties store whole counts and accept any Integer, including
    ''' negatives, without checks. Each one feeds directly into SegmentNumber_Total.
    ''' </summary>
    Public Property SegmentNumber_A() As Integer
        Get
            SegmentNumber_A = mvarSegmentNumber_A
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentNumber_A = Value
        End Set
    End Property
    Public Property SegmentNumber_B() As Integer
        Get
            SegmentNumber_B = mvarSegmentNumber_B
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentNumber_B = Value
        End Set
    End Property
    Public Property SegmentNumber_C() As Integer
        Get
            SegmentNumber_C = mvarSegmentNumber_C
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentNumber_C = Value
        End Set
    End Property
    Public Property SegmentNumber_D() As Integer
        Get
            SegmentNumber_D = mvarSegmentNumber_D
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentNumber_D = Value
        End Set
    End Property
    Public Property SegmentNumber_E() As Integer
        Get
            SegmentNumber_E = mvarSegmentNumber_E
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentNumber_E = Value
        End Set
    End Property
    Public Property SegmentNumber_F() As Integer
        Get
            SegmentNumber_F = mvarSegmentNumber_F
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentNumber_F = Value
        End Set
    End Property
    Public Property SegmentNumber_G() As Integer
        Get
            SegmentNumber_G = mvarSegmentNumber_G
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentNumber_G = Value
        End Set
    End Property
    Public Property SegmentNumber_H() As Integer
        Get
            SegmentNumber_H = mvarSegmentNumber_H
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentNumber_H = Value
        End Set
    End Property
    Public Property SegmentNumber_I() As Integer
        Get
            SegmentNumber_I = mvarSegmentNumber_I
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentNumber_I = Value
        End Set
    End Property
    Public Property SegmentNumber_J() As Integer
        Get
            SegmentNumber_J = mvarSegmentNumber_J
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentNumber_J = Value
        End Set
    End Property

    ''' <summary>
    ''' The contributions are typed Integer even though the matching segment values are Double, so a
    ''' contribution can only hold a whole number. Like the other setters, these ten accept any
    ''' Integer without range checks.
    ''' </summary>
    Public Property SegmentContribution_A() As Integer
        Get
            SegmentContribution_A = mvarSegmentContribution_A
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentContribution_A = Value
        End Set
    End Property
    Public Property SegmentContribution_B() As Integer
        Get
            SegmentContribution_B = mvarSegmentContribution_B
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentContribution_B = Value
        End Set
    End Property
    Public Property SegmentContribution_C() As Integer
        Get
            SegmentContribution_C = mvarSegmentContribution_C
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentContribution_C = Value
        End Set
    End Property
    Public Property SegmentContribution_D() As Integer
        Get
            SegmentContribution_D = mvarSegmentContribution_D
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentContribution_D = Value
        End Set
    End Property
    Public Property SegmentContribution_E() As Integer
        Get
            SegmentContribution_E = mvarSegmentContribution_E
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentContribution_E = Value
        End Set
    End Property
    Public Property SegmentContribution_F() As Integer
        Get
            SegmentContribution_F = mvarSegmentContribution_F
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentContribution_F = Value
        End Set
    End Property
    Public Property SegmentContribution_G() As Integer
        Get
            SegmentContribution_G = mvarSegmentContribution_G
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentContribution_G = Value
        End Set
    End Property
    Public Property SegmentContribution_H() As Integer
        Get
            SegmentContribution_H = mvarSegmentContribution_H
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentContribution_H = Value
        End Set
    End Property
    Public Property SegmentContribution_I() As Integer
        Get
            SegmentContribution_I = mvarSegmentContribution_I
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentContribution_I = Value
        End Set
    End Property
    Public Property SegmentContribution_J() As Integer
        Get
            SegmentContribution_J = mvarSegmentContribution_J
        End Get
        Set(ByVal Value As Integer)
            mvarSegmentContribution_J = Value
        End Set
    End Property
    ''' <summary>
    ''' The simulation kind can be changed at any time after construction. Assigning it does not
    ''' touch any segment figure or either sum.
    ''' </summary>
    Public Property Simulation() As SimulationeEnum
        Get
            Simulation = mvarSimulation
        End Get
        Set(ByVal Value As SimulationeEnum)
            mvarSimulation = Value
        End Set
    End Property

    ''' <summary>
    ''' The parent sum is a freely settable Double. Nothing in the shown code derives it from the
    ''' segment values or checks it against them, so a caller must keep any relationship between
    ''' them.
    ''' </summary>
    Public Property ParentSum() As Double
        Get
            ParentSum = mvarParentSum
        End Get
        Set(ByVal Value As Double)
            mvarParentSum = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0 from the constructor and is changed only through the ParentSum setter or by
    ''' Clone.
    ''' </summary>
    Private mvarParentSum As Double

    ''' <summary>
    ''' Has no property, so code outside the class can neither read nor set it. The constructor sets
    ''' it to 0 and Clone copies it to the new instance.
    ''' </summary>
    Private mvarRunningSum As Double

    ''' <summary>
    ''' Backing fields for SegmentValue_A through SegmentValue_J. Each letter is one slot, and the
    ''' same letter indexes the matching Number, Contribution and Member fields below.
    ''' </summary>
    Private mvarSegmentValue_A As Double
    Private mvarSegmentValue_B As Double
    Private mvarSegmentValue_C As Double
    Private mvarSegmentValue_D As Double
    Private mvarSegmentValue_E As Double
    Private mvarSegmentValue_F As Double
    Private mvarSegmentValue_G As Double
    Private mvarSegmentValue_H As Double
    Private mvarSegmentValue_I As Double
    Private mvarSegmentValue_J As Double

    ''' <summary>
    ''' Backing fields for the segment numbers. These ten are the only inputs to
    ''' SegmentNumber_Total.
    ''' </summary>
    Private mvarSegmentNumber_A As Integer
    Private mvarSegmentNumber_B As Integer
    Private mvarSegmentNumber_C As Integer
    Private mvarSegmentNumber_D As Integer
    Private mvarSegmentNumber_E As Integer
    Private mvarSegmentNumber_F As Integer
    Private mvarSegmentNumber_G As Integer
    Private mvarSegmentNumber_H As Integer
    Private mvarSegmentNumber_I As Integer
    Private mvarSegmentNumber_J As Integer

    ''' <summary>
    ''' Backing fields for the segment contributions, held as whole numbers.
    ''' </summary>
    Private mvarSegmentContribution_A As Integer
    Private mvarSegmentContribution_B As Integer
    Private mvarSegmentContribution_C As Integer
    Private mvarSegmentContribution_D As Integer
    Private mvarSegmentContribution_E As Integer
    Private mvarSegmentContribution_F As Integer
    Private mvarSegmentContribution_G As Integer
    Private mvarSegmentContribution_H As Integer
    Private mvarSegmentContribution_I As Integer
    Private mvarSegmentContribution_J As Integer

    ''' <summary>
    ''' Backing fields for the private read-only SegmentMember properties. Only the constructor and
    ''' Clone assign them.
    ''' </summary>
    Private mvarSegmentMember_A As Integer
    Private mvarSegmentMember_B As Integer
    Private mvarSegmentMember_C As Integer
    Private mvarSegmentMember_D As Integer
    Private mvarSegmentMember_E As Integer
    Private mvarSegmentMember_F As Integer
    Private mvarSegmentMember_G As Integer
    Private mvarSegmentMember_H As Integer
    Private mvarSegmentMember_I As Integer
    Private mvarSegmentMember_J As Integer

    ''' <summary>
    ''' Holds the simulation kind. It is set by either constructor, the Simulation setter or Clone.
    ''' </summary>
    Private mvarSimulation As SimulationeEnum
End Class
End Namespace
