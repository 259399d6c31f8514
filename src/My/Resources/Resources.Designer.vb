Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("CrickStats.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property _1Commentary() As String
            Get
                Return ResourceManager.GetString("_1Commentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _2Commentary() As String
            Get
                Return ResourceManager.GetString("_2Commentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _3Commentary() As String
            Get
                Return ResourceManager.GetString("_3Commentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _4Commentary() As String
            Get
                Return ResourceManager.GetString("_4Commentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _6Commentary() As String
            Get
                Return ResourceManager.GetString("_6Commentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BadOverCommentary() As String
            Get
                Return ResourceManager.GetString("BadOverCommentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BowledCommentary() As String
            Get
                Return ResourceManager.GetString("BowledCommentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BowledSpin() As String
            Get
                Return ResourceManager.GetString("BowledSpin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BowlingCelebration() As String
            Get
                Return ResourceManager.GetString("BowlingCelebration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property C_BCommentary() As String
            Get
                Return ResourceManager.GetString("C_BCommentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CatchFieldCommentary() As String
            Get
                Return ResourceManager.GetString("CatchFieldCommentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CelebrationCommentary() As String
            Get
                Return ResourceManager.GetString("CelebrationCommentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DotCommentary() As String
            Get
                Return ResourceManager.GetString("DotCommentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DotSpinCommentary() As String
            Get
                Return ResourceManager.GetString("DotSpinCommentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FiveWicket() As String
            Get
                Return ResourceManager.GetString("FiveWicket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LBWCommentary() As String
            Get
                Return ResourceManager.GetString("LBWCommentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LBWSpinCommentary() As String
            Get
                Return ResourceManager.GetString("LBWSpinCommentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MaidenCommentary() As String
            Get
                Return ResourceManager.GetString("MaidenCommentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OverCastCommentary() As String
            Get
                Return ResourceManager.GetString("OverCastCommentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PartnerhshipCelebration() As String
            Get
                Return ResourceManager.GetString("PartnerhshipCelebration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PitchCommentaryBouncyPitch() As String
            Get
                Return ResourceManager.GetString("PitchCommentaryBouncyPitch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PitchCommentaryDry() As String
            Get
                Return ResourceManager.GetString("PitchCommentaryDry", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PitchCommentaryFairWicket() As String
            Get
                Return ResourceManager.GetString("PitchCommentaryFairWicket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PitchCommentaryFlatPitch() As String
            Get
                Return ResourceManager.GetString("PitchCommentaryFlatPitch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PitchCommentaryGreenPitch() As String
            Get
                Return ResourceManager.GetString("PitchCommentaryGreenPitch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Players() As String
            Get
                Return ResourceManager.GetString("Players", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RunOutCommentary() As String
            Get
                Return ResourceManager.GetString("RunOutCommentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StumpedCommentary() As String
            Get
                Return ResourceManager.GetString("StumpedCommentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WicketKepperCatchCommentary() As String
            Get
                Return ResourceManager.GetString("WicketKepperCatchCommentary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WicketMaidenCommentary() As String
            Get
                Return ResourceManager.GetString("WicketMaidenCommentary", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
