Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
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
        '''  厳密に型指定されたこのリソース クラスを使用して、すべての検索リソースに対し、
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Cutoff Freqency (Hz) に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property CutoffFrequencyLabel() As String
            Get
                Return ResourceManager.GetString("CutoffFrequencyLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Act. Gain (dB) at * Hz に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property FFTDataActualGainLabel() As String
            Get
                Return ResourceManager.GetString("FFTDataActualGainLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Act. Phase (deg) at * Hz に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property FFTDataActualPhaseLabel() As String
            Get
                Return ResourceManager.GetString("FFTDataActualPhaseLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Freqency Response に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property FFTDataGraphTitle() As String
            Get
                Return ResourceManager.GetString("FFTDataGraphTitle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Freqency (Hz) に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property FFTGraphXAxisName() As String
            Get
                Return ResourceManager.GetString("FFTGraphXAxisName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Phase (deg) に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property FFTGraphY2AxisName() As String
            Get
                Return ResourceManager.GetString("FFTGraphY2AxisName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Gain (dB) に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property FFTGraphYAxisName() As String
            Get
                Return ResourceManager.GetString("FFTGraphYAxisName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Gain margin (dB) に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property GainMarginLabel() As String
            Get
                Return ResourceManager.GetString("GainMarginLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  False に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property GraphYAxisOrientation() As String
            Get
                Return ResourceManager.GetString("GraphYAxisOrientation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cutoff Frequency (Hz)  に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MeasurementCutoffFreqency() As String
            Get
                Return ResourceManager.GetString("MeasurementCutoffFreqency", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Gain Margin (dB)  に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MeasurementFFTGainMargin() As String
            Get
                Return ResourceManager.GetString("MeasurementFFTGainMargin", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Fault -0.1dB&lt;Gain Margin&lt;2.0dB  に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MeasurementFFTGainMarginFault() As String
            Get
                Return ResourceManager.GetString("MeasurementFFTGainMarginFault", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Load (m*kg^2)  に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MeasurementLoad() As String
            Get
                Return ResourceManager.GetString("MeasurementLoad", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Peak Gain (dB)  に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MeasurementPeakGain() As String
            Get
                Return ResourceManager.GetString("MeasurementPeakGain", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Phase Margin (deg)  に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MeasurementPhaseMargin() As String
            Get
                Return ResourceManager.GetString("MeasurementPhaseMargin", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Fault 25deg&lt;Phase Margin&lt;Infinity  に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MeasurementPhaseMarginFault() As String
            Get
                Return ResourceManager.GetString("MeasurementPhaseMarginFault", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Settling Time (sec)  に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MeasurementSettlingTime() As String
            Get
                Return ResourceManager.GetString("MeasurementSettlingTime", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Fault SettlingTime&lt;3.0ms  に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MeasurementSettlingTimeFault() As String
            Get
                Return ResourceManager.GetString("MeasurementSettlingTimeFault", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Peak Gain (dB) に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property PeakGainLabel() As String
            Get
                Return ResourceManager.GetString("PeakGainLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Phase margin (deg) に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property PhaseMarginLabel() As String
            Get
                Return ResourceManager.GetString("PhaseMarginLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sampling Time (sec) に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property SamplingTimeLabel() As String
            Get
                Return ResourceManager.GetString("SamplingTimeLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Fault Gain Margin&lt;2.0dB  に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property SimulationFFTGainMarginFault() As String
            Get
                Return ResourceManager.GetString("SimulationFFTGainMarginFault", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Fault Phase Margin&lt;Infinity  に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property SimulationPhaseMarginFault() As String
            Get
                Return ResourceManager.GetString("SimulationPhaseMarginFault", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Fault SettlingTime&gt;3.0ms  に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property SimulationSettlingTimeFault() As String
            Get
                Return ResourceManager.GetString("SimulationSettlingTimeFault", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Step Resposnse に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property WaveDataGraphTitle() As String
            Get
                Return ResourceManager.GetString("WaveDataGraphTitle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Speed Gain (CH0/CH1) に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property WaveDataNameMeasureCh0() As String
            Get
                Return ResourceManager.GetString("WaveDataNameMeasureCh0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Error (CH1) に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property WaveDataNameMeasureCh1() As String
            Get
                Return ResourceManager.GetString("WaveDataNameMeasureCh1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Time (sec) に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property WaveGraphXAxisName() As String
            Get
                Return ResourceManager.GetString("WaveGraphXAxisName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Amplitude に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property WaveGraphYAxisName() As String
            Get
                Return ResourceManager.GetString("WaveGraphYAxisName", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
