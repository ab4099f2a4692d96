Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MotorAutoSetup.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property CutoffFrequencyLabel() As String
            Get
                Return ResourceManager.GetString("CutoffFrequencyLabel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FFTDataActualGainLabel() As String
            Get
                Return ResourceManager.GetString("FFTDataActualGainLabel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FFTDataActualPhaseLabel() As String
            Get
                Return ResourceManager.GetString("FFTDataActualPhaseLabel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FFTDataGraphTitle() As String
            Get
                Return ResourceManager.GetString("FFTDataGraphTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FFTGraphXAxisName() As String
            Get
                Return ResourceManager.GetString("FFTGraphXAxisName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FFTGraphY2AxisName() As String
            Get
                Return ResourceManager.GetString("FFTGraphY2AxisName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FFTGraphYAxisName() As String
            Get
                Return ResourceManager.GetString("FFTGraphYAxisName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GainMarginLabel() As String
            Get
                Return ResourceManager.GetString("GainMarginLabel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GraphYAxisOrientation() As String
            Get
                Return ResourceManager.GetString("GraphYAxisOrientation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MeasurementCutoffFreqency() As String
            Get
                Return ResourceManager.GetString("MeasurementCutoffFreqency", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MeasurementFFTGainMargin() As String
            Get
                Return ResourceManager.GetString("MeasurementFFTGainMargin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MeasurementFFTGainMarginFault() As String
            Get
                Return ResourceManager.GetString("MeasurementFFTGainMarginFault", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MeasurementLoad() As String
            Get
                Return ResourceManager.GetString("MeasurementLoad", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MeasurementPeakGain() As String
            Get
                Return ResourceManager.GetString("MeasurementPeakGain", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MeasurementPhaseMargin() As String
            Get
                Return ResourceManager.GetString("MeasurementPhaseMargin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MeasurementPhaseMarginFault() As String
            Get
                Return ResourceManager.GetString("MeasurementPhaseMarginFault", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MeasurementSettlingTime() As String
            Get
                Return ResourceManager.GetString("MeasurementSettlingTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MeasurementSettlingTimeFault() As String
            Get
                Return ResourceManager.GetString("MeasurementSettlingTimeFault", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PeakGainLabel() As String
            Get
                Return ResourceManager.GetString("PeakGainLabel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PhaseMarginLabel() As String
            Get
                Return ResourceManager.GetString("PhaseMarginLabel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SamplingTimeLabel() As String
            Get
                Return ResourceManager.GetString("SamplingTimeLabel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SimulationFFTGainMarginFault() As String
            Get
                Return ResourceManager.GetString("SimulationFFTGainMarginFault", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SimulationPhaseMarginFault() As String
            Get
                Return ResourceManager.GetString("SimulationPhaseMarginFault", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SimulationSettlingTimeFault() As String
            Get
                Return ResourceManager.GetString("SimulationSettlingTimeFault", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WaveDataGraphTitle() As String
            Get
                Return ResourceManager.GetString("WaveDataGraphTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WaveDataNameMeasureCh0() As String
            Get
                Return ResourceManager.GetString("WaveDataNameMeasureCh0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WaveDataNameMeasureCh1() As String
            Get
                Return ResourceManager.GetString("WaveDataNameMeasureCh1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WaveGraphXAxisName() As String
            Get
                Return ResourceManager.GetString("WaveGraphXAxisName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WaveGraphYAxisName() As String
            Get
                Return ResourceManager.GetString("WaveGraphYAxisName", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
