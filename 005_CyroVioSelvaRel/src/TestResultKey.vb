''' <summary>
''' Keys for individual test results and reports, each paired with a FriendlyName label for display.
''' None is explicitly zero, and each later member takes the previous value plus one, so Atp is 1,
''' Atr is 2 and BypassTest is 3. Values follow declaration order, so adding a member anywhere but
''' the end shifts the integers of every member after it. That matters wherever these values are
''' stored or compared as numbers. Many members come in families, such as an alignment followed by
''' its Receive and Transmit variants, or UHF and VHF forms of the same test.
''' </summary>
Public Enum TestResultKey
    <FriendlyName("None")>
    None = 0

    <FriendlyName("Acceptance Test Procedure")>
    Atp

    <FriendlyName("Acceptance Test Report")>
    Atr

    <FriendlyName("Bypass Test")>
    BypassTest

    <FriendlyName("Environmental Stress Screening Vibe Test")>
    EssVibe

    <FriendlyName("Environmental Stress Screening Thermal Test")>
    EssThermal

    <FriendlyName("Final Test")>
    FinalTest

    <FriendlyName("Final Test Receive")>
    FinalTestReceive

    <FriendlyName("Final Test Transmit")>
    FinalTestTransmit

    <FriendlyName("Functional Test")>
    FunctionalTest

    <FriendlyName("RF Filter Alignment")>
    RFFilterAlignment

    <FriendlyName("Resonator Alignment")>
    ResonatorAlignment

    <FriendlyName("Potentiometer Alignment")>
    PotentiometerAlignment

    <FriendlyName("Activation Test")>
    ActivationTest

    <FriendlyName("Configurable Filter 1 Alignment")>
    ConfigurableFilter1Alignment

    <FriendlyName("Configurable Filter 1 Alignment Receive")>
    ConfigurableFilter1AlignmentReceive

    <FriendlyName("Configurable Filter 1 Alignment Transmit")>
    ConfigurableFilter1AlignmentTransmit

    <FriendlyName("Configurable Filter 2 Alignment")>
    ConfigurableFilter2Alignment

    <FriendlyName("Configurable Filter 2 Alignment Receive")>
    ConfigurableFilter2AlignmentReceive

    <FriendlyName("Configurable Filter 2 Alignment Transmit")>
    ConfigurableFilter2AlignmentTransmit

    <FriendlyName("Configurable Filter 3 Alignment")>
    ConfigurableFilter3Alignment

    <FriendlyName("Configurable Filter 3 Alignment Receive")>
    ConfigurableFilter3AlignmentReceive

    <FriendlyName("Configurable Filter 3 Alignment Transmit")>
    ConfigurableFilter3AlignmentTransmit

    <FriendlyName("Filter 1 Alignment")>
    Filter1Alignment

    <FriendlyName("Filter 1 Alignment Receive")>
    Filter1AlignmentReceive

    <FriendlyName("Filter 1 Alignment Transmit")>
    Filter1AlignmentTransmit

    <FriendlyName("Filter 2 Alignment")>
    Filter2Alignment

    <FriendlyName("Filter 2 Alignment Receive")>
    Filter2AlignmentReceive

    <FriendlyName("Filter 2 Alignment Transmit")>
    Filter2AlignmentTransmit

    <FriendlyName("Filter 3 Alignment")>
    Filter3Alignment

    <FriendlyName("Filter 3 Alignment Receive")>
    Filter3AlignmentReceive

    <FriendlyName("Filter 3 Alignment Transmit")>
    Filter3AlignmentTransmit

    <FriendlyName("Final Filter Alignment")>
    FinalFilterAlignment

    <FriendlyName("Final Filter Alignment With Guard")>
    FinalFilterAlignmentWithGuard

    <FriendlyName("Guard Test")>
    GuardTest

    <FriendlyName("Final Test With Guard")>
    FinalTestWithGuard

    <FriendlyName("Power Sweep Test")>
    PowerSweepTest

    <FriendlyName("UHF Power Sweep Test")>
    UhfPowerSweepTest

    <FriendlyName("VHF Power Sweep Test")>
    VhfPowerSweepTest

    <FriendlyName("PA 1 UHF Power Sweep Test")>
    PA1UhfPowerSweepTest

    <FriendlyName("PA 1 VHF Power Sweep Test")>
    PA1VhfPowerSweepTest

    <FriendlyName("PA 2 UHF Power Sweep Test")>
    PA2UhfPowerSweepTest

    <FriendlyName("PA 2 VHF Power Sweep Test")>
    PA2VhfPowerSweepTest

    <FriendlyName("PA 1 Small Signal Response Test")>
    PA1SmallSignalResponseTest

    <FriendlyName("PA 2 Small Signal Response Test")>
    PA2SmallSignalResponseTest

    <FriendlyName("PA Small Signal Response Test")>
    PASmallSignalResponseTest

    <FriendlyName("Path Sweep Cascade In To PA Out")>
    PathSweepCascadeInToPAOut

    <FriendlyName("Path Sweep Cascade In To IF Out")>
    PathSweepCascadeInToIFOut

    <FriendlyName("Path Sweep Antenna To Cascade")>
    PathSweepAntennaToCascade

    <FriendlyName("Path Sweep Alt Antenna To Cascade")>
    PathSweepAltAntennaToCascade

    <FriendlyName("Path Sweep Alt Antenna To Cascade AGR")>
    PathSweepAltAntennaToCascadeAgr

    <FriendlyName("Path Sweep Alt Antenna To PA")>
    PathSweepAltAntennaToPA

    <FriendlyName("Path Sweep Antenna To PA")>
    PathSweepAntennaToPA

    <FriendlyName("Path Sweep IF In To Cascade Out")>
    PathSweepIFInToCascadeOut

    <FriendlyName("Path Sweep IF In To Alt R/T")>
    PathSweepIFInToAltRT

    <FriendlyName("Path Sweep IF In To R/T Attenuation")>
    PathSweepIFInToRTAttenuation

    <FriendlyName("Path Sweep Guard In To R/T")>
    PathSweepGuardInToRT

    <FriendlyName("Path Sweep R/T To IF Out")>
    PathSweepRTToIFOut

    <FriendlyName("Path Sweep R/T To IF Out Attenuation")>
    PathSweepRTToIFOutAttenuation

    <FriendlyName("Output Combiner Assembly Test")>
    OutputCombinerAssemblyTest

    <FriendlyName("Receive Signal Analyzer Sweep Test")>
    ReceiveSignalAnalyzerSweepTest

    <FriendlyName("Receive Gain Test")>
    ReceiveGainTest

    <FriendlyName("Alternate Receive Gain Test")>
    AlternateReceiveGainTest

    <FriendlyName("Receive Gain Temperature Test")>
    ReceiveGainTemperatureTest

    <FriendlyName("Receive Guard Gain Test")>
    ReceiveGuardGainTest

    <FriendlyName("Receive Noise Figure Test")>
    ReceiveNoiseFigureTest

    <FriendlyName("Receive Guard Noise Figure Test")>
    ReceiveGuardNoiseFigureTest

    <FriendlyName("Channel Interferer Test")>
    ChannelInterfererTest

    <FriendlyName("Receive Tune Time Test")>
    ReceiveTuneTimeTest

    <FriendlyName("Transmit Output Power Test")>
    TransmitOutputPowerTest

    <FriendlyName("Alternate Transmit Output Power Test")>
    AlternateTransmitOutputPowerTest

    <FriendlyName("Transmit Zero Output Power Test")>
    TransmitZeroOutputPowerTest

    <FriendlyName("Alternate Transmit Zero Output Power Test")>
    AlternateTransmitZeroOutputPowerTest

    <FriendlyName("Sonobuoy Transmit Output Power Test")>
    SonobuoyTransmitOutputPowerTest

    <FriendlyName("Transmit Power Spectral Density Test")>
    TransmitPowerSpectralDensityTest

    <FriendlyName("Transmit Tune Time Test")>
    TransmitTuneTimeTest

    <FriendlyName("ECCM Mode Test")>
    EccmModeTest

    <FriendlyName("Transmit Return Loss Test")>
    TransmitReturnLossTest

    <FriendlyName("Sonobuoy Transmit Return Loss Test")>
    SonobuoyTransmitReturnLossTest

    <FriendlyName("Transmit Modulation Distortion Test")>
    TransmitModulationDistortionTest

    <FriendlyName("Sonobuoy Transmit Modulation Distortion Test")>
    SonobuoyTransmitModulationDistortionTest

    <FriendlyName("Transmit Signal Analyzer Sweep Test")>
    TransmitSignalAnalyzerSweepTest

    <FriendlyName("Forward Detector Test")>
    ForwardDetectorTest

    <FriendlyName("Reverse Detector Test")>
    ReverseDetectorTest

    <FriendlyName("Reflected Directivity Test")>
    ReflectedDirectivityTest

    <FriendlyName("Forward Detector Alignment")>
    ForwardDetectorAlignment

    <FriendlyName("Reverse Detector Alignment")>
    ReverseDetectorAlignment

    <FriendlyName("RF Input Detector Test")>
    RFInputDetectorTest

    <FriendlyName("AM Transmit Input Power Threshold Alignment")>
    AMTransmitInputPowerThresholdAlignment

    <FriendlyName("FM Transmit Input Power Threshold Alignment")>
    FMTransmitInputPowerThresholdAlignment

    <FriendlyName("AM RT Alternate Transmit Input Power Threshold Alignment")>
    AMRTAlternateTransmitInputPowerThresholdAlignment

    <FriendlyName("FM RT Alternate Transmit Input Power Threshold Alignment")>
    FMRTAlternateTransmitInputPowerThresholdAlignment

    <FriendlyName("UHF Receive Gain Alignment")>
    UhfReceiveGainAlignment

    <FriendlyName("UHF Receive Guard Gain Alignment")>
    UhfReceiveGuardGainAlignment

    <FriendlyName("VHF High Receive Gain Alignment")>
    VhfHighReceiveGainAlignment

    <FriendlyName("VHF High Receive Guard Gain Alignment")>
    VhfHighReceiveGuardGainAlignment

    <FriendlyName("VHF Low Receive Gain Alignment")>
    VhfLowReceiveGainAlignment

    <FriendlyName("UHF Receive AGR Alignment")>
    UhfReceiveAgrAlignment

    <FriendlyName("VHF High Receive AGR Alignment")>
    VhfHighReceiveAgrAlignment

    <FriendlyName("VHF Low Receive AGR Alignment")>
    VhfLowReceiveAgrAlignment

    <FriendlyName("UHF AM Transmit Output Power Alignment")>
    UhfAMTransmitOutputPowerAlignment

    <FriendlyName("UHF FM Transmit Output Power Alignment")>
    UhfFMTransmitOutputPowerAlignment

    <FriendlyName("VHF High AM Transmit Output Power Alignment")>
    VhfHighAMTransmitOutputPowerAlignment

    <FriendlyName("VHF High FM Transmit Output Power Alignment")>
    VhfHighFMTransmitOutputPowerAlignment

    <FriendlyName("VHF Low FM Transmit Output Power Alignment")>
    VhfLowFMTransmitOutputPowerAlignment

    <FriendlyName("UHF AM RT Alternate Transmit Output Power Alignment")>
    UhfAMRTAlternateTransmitOutputPowerAlignment

    <FriendlyName("UHF FM RT Alternate Transmit Output Power Alignment")>
    UhfFMRTAlternateTransmitOutputPowerAlignment

    <FriendlyName("UHF Transmit VSWR Alignment")>
    UhfTransmitVswrAlignment

    <FriendlyName("VHF High Transmit VSWR Alignment")>
    VhfHighTransmitVswrAlignment

    <FriendlyName("VHF Low Transmit VSWR Alignment")>
    VhfLowTransmitVswrAlignment

    <FriendlyName("Frequency Dependent Tune Data Test")>
    FrequencyDependentTuneDataTest

    <FriendlyName("Frequency, RT Port, Modulation And Mode Dependent Tune Data Test")>
    FrequencyRTPortModulationAndModeDependentTuneDataTest

    <FriendlyName("Frequency, RT Port, Modulation And Power Dependent Tune Data Test")>
    FrequencyRTPortModulationAndPowerDependentTuneDataTest

    <FriendlyName("Temperature Dependent Tune Data Test")>
    TemperatureDependentTuneDataTest

    <FriendlyName("Frequency, Mode and In-Band Temperature Dependent Tune Data Test")>
    FrequencyModeAndInBandTemperatureDependentTuneDataTest

    <FriendlyName("Receive AGR Test")>
    ReceiveAgrTest

    <FriendlyName("Functional Test Report")>
    FunctionalTestReport

    <FriendlyName("UHF Receive Guard Near/Far Crossover Alignment")>
    UhfReceiveGuardNearFarCrossoverAlignment

    <FriendlyName("VHF High Receive Guard Near/Far Crossover Alignment")>
    VhfHighReceiveGuardNearFarCrossoverAlignment

    <FriendlyName("UHF Receive Crossover Gain Alignment")>
    UhfReceiveCrossoverGainAlignment

    <FriendlyName("VHF High Receive Crossover Gain Alignment")>
    VhfHighReceiveCrossoverGainAlignment

    <FriendlyName("Diagnostic Test")>
    DiagnosticTest

    <FriendlyName("Event Log Test")>
    EventLogTest

    <FriendlyName("Tune Data Test")>
    TuneDataTest

    <FriendlyName("Coupler Calibration Test")>
    CouplerCalibrationTest

    <FriendlyName("ECCM Hopping Test")>
    EccmHoppingTest

    <FriendlyName("ECCM Hopping Tune Data Upload Test")>
    EccmHoppingTuneDataUploadTest
End Enum
