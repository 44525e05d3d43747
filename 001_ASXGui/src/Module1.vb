' Holds the program's global state as a VB module, so every field is shared and reachable from any
' form without qualification. The fields cover the default x264 and audio encoder settings, the
' working folders, the job lists, and the serializable records that describe a job, its audio
' tracks and its append options. All the initializers run in declaration order the first time any
' member of the module is touched. That includes creating the wizard form and the taskbar COM
' object.
Imports System.IO
Public Module Module1
    ''' <summary>
    ''' These globals have no locking, so code that reads or writes them from more than one thread
    ''' must coordinate on its own.
    ''' </summary>
    Public interlaced As Boolean
    Public profile As Boolean
    Public intProfile As Integer
    Public sngLevel As Single
    Public boolLog As Boolean
    Public useiTunes As Boolean
    Public customoutput As Boolean
    Public strVersion As String
    Public intCancel As Integer
    Public version As Double
    Public tmpVersion As Double
    Public lWrite As StreamWriter
    Public boolEdit As Boolean
    Public profilecount As Integer
    Public liveoutput As Boolean
    Public tspercent As Double
    Public evov As String
    Public evoa As String
    Public vtrack As Integer
    Public atrack As Integer
    Public win7 As Boolean
    ''' <summary>
    ''' Append is a Structure, so assigning appendsettings to tempsettings, or the reverse, copies
    ''' every field instead of sharing one record.
    ''' </summary>
    Public appendsettings As Append
    Public tempsettings As Append
    'audio and video encoders defaults
    Public deblocking As Boolean = True
    Public chroma As Boolean = True
    Public pyramid As Integer = 2
    Public rdo As Boolean = True
    Public weighted As Boolean = True
    Public bidirectional As Boolean = True
    Public adct As Boolean = True
    Public i4x4 As Boolean = True
    Public p4x4 As Boolean = True
    Public i8x8 As Boolean = True
    Public p8x8 As Boolean = True
    Public b8x8 As Boolean = True
    Public pnsr As Boolean = False
    Public ssim As Boolean = False
    Public mixed As Boolean = True
    Public cabac As Boolean = True
    Public dct As Boolean = False
    Public pskip As Boolean = True
    Public strength As Integer = 0
    Public thresh As Integer = 0
    Public buffer As Integer = 0
    Public blur As Integer = 20
    Public range As Integer = 24
    Public scene As Integer = 40
    Public minQ As Integer = 1
    Public maxQ As Integer = 51
    Public MaxQD As Integer = 4
    Public chromaQP As Integer = 0
    Public bframes As Integer = 3
    Public bias As Integer = 0
    Public keyframe As Integer = 250
    Public gop As Integer = 25
    Public noise As Integer = 0
    Public threads As Integer = 0
    Public refframes As Integer = 3
    Public aqmode As Integer = 1
    Public algorithm As Integer = 1
    Public subpixel As Integer = 5
    Public bmode As Integer = 1
    Public trellis As Integer = 1
    Public adaptive As Integer = 1
    Public inter As Integer = 21
    Public intra As Integer = 11
    ''' <summary>
    ''' The F suffix makes each literal a Single, which matches the field type without a
    ''' Double-to-Single conversion.
    ''' </summary>
    Public ibuffer As Single = 0.9F
    Public variance As Single = 1.0F
    Public QC As Single = 0.6F
    Public blurq As Single = 0.5F
    Public iandp As Single = 1.4F
    Public pandb As Single = 1.3F
    Public psyrd As Single = 1.0F
    Public psytrellis As Single = 0.0F
    Public stats As String = "video.stats"
    Public boolUpdate As Boolean = True
    Public aqstrength As Single = 1.0F
    ''' <summary>
    ''' Path.GetTempPath already ends with a separator, so this gives a path such as
    ''' "...\Temp\ASXGui" with no trailing backslash. The folder itself is not created here.
    ''' </summary>
    Public tempDir As String = Path.GetTempPath() & "ASXGui"
    ''' <summary>
    ''' Application.StartupPath has no trailing separator, so the literal supplies the backslash.
    ''' </summary>
    Public toolDir As String = Application.StartupPath & "\tools"
    Public appdir As String = Application.StartupPath
    Public strResize As String = "Lanczos4"
    Public strShutdown As String = "Do Nothing"
    Public boolWizard As Boolean = True
    Public strAVSAudio As String = "Always Ask"
    ''' <summary>
    ''' Module fields initialize in declaration order, so appdir must stay above this line. If it
    ''' moved below, appdir would still be Nothing here and logdir would become just "\Logs".
    ''' </summary>
    Public logdir As String = appdir & "\Logs"
    Public strDeinterlace As String = "Always Ask"
    Public strFilm As String = "Always Ask"
    Public outputdir As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
    Public strDefaultProfile As String = "Default"
    Public strSample As String = "Always Ask"
    Public strUpdateProfile As String = "Always Ask"
    ''' <summary>
    ''' The wizard form is built as part of module initialization, not on first use.
    ''' </summary>
    Public frmWizard As Wizard = New Wizard()
    Public visibility As Boolean = False
    Public strEVO As String = "Always Ask"
    ''' <summary>
    ''' If creating this COM object throws, module initialization fails, and any later access to the
    ''' module raises TypeInitializationException.
    ''' </summary>
    Public taskbar As TaskbarLib.TaskbarList = New TaskbarLib.TaskbarListClass()
    ''' <summary>
    ''' video is a value type, so videoList(i) returns a copy. To change a job, copy the item out,
    ''' edit it, and assign it back to the same index.
    ''' </summary>
    Public videoList As New List(Of video)
    ''' <summary>
    ''' editVid is a separate copy, so edits to it reach videoList only after it is written back.
    ''' </summary>
    Public editVid As New video
    Public profilelist As New List(Of String)
    Public AppendList As New List(Of video)
    Public templist As New List(Of video)
    Public appendadvanced As New video
    Public tmpadvanced As New video
    ''' <summary>
    ''' These records are saved with BinaryFormatter (jobs.bin, append.bin), keyed by member name, so
    ''' renaming or retyping a field stops older saved files from reading back.
    ''' </summary>
    <Serializable()> _
    Public Structure Append
        ''' <summary>
        ''' A new Append has every selector at 0 and apply set to False.
        ''' </summary>
        Public sizemode, aspectmode, format, audioformat, fpsmode, bitratemode As Integer
        Public apply As Boolean
    End Structure
    <Serializable()> _
    Public Structure video
        'begin core assorted information
        Public Jobname, Video, videoinfo, Audio, audioinfo, outfile, Profile, key, screenshot, fieldorder, X264Profile, filesizebytes, stats As String
        Public mpgaudio, defaultmpgaudio, mpeginfo, trackinfo, percentfilm, inputformat, inputlength, audioformat, avcinfo, subtitle, partitions, tuning, custom As String
        Public inputWidth, inputHeight, autocroppedwidth, autocroppedheight, MaxWidth, MaxHeight, scaledWidth, scaledHeight, outputWidth, outputHeight As Integer
        Public avsaudio, inputChannels, outputChannels, trackcount, CustomX, CustomY, MaxX, MaxY As Integer
        Public CropL, CropR, CropT, CropB, ABitrate, OutputABitrate, TotalABitrate, VBitrate, OutputVBitrate, maxbitrate As Integer
        'begin settings for advanced custom video settings
        Public strength, thresh, buffer, blur, range, scene, minQ, maxQ, MaxQD, chromaQP, bframes, bias, keyframe, gop As Integer
        Public noise, threads, refframes, inter, intra, algorithm, subpixel, bmode, trellis, trackbar As Integer
        Public scaledMaxX, scaledMaxY, adaptive, aqmode, VideoID, AudioID, AACMode, samplerate, lookahead, preset As Integer
        Public pyramid, slices, maxslice, maxslicembs, weightp As Integer
        Public inputAspect, outputAspect, autocropAspect, inputfps, customfps, outputfps, x264level As Single
        Public filesize, ibuffer, variance, QC, blurq, iandp, pandb, delay As Single
        Public length, mpeglength, aqstrength, psyrd, psytrellis As Single
        Public autocrop, autocropped, interlaced, film, avs, usetracks, separatefile, MKV, iPod, remuxaudio As Boolean
        Public onepass, CQ, CustomSize, UseAspect, MaxSize, CustomCrop, Deinterlace, DoubleFPS, CustomBitrate, CustomABitrate, Downmix, EnforceProfile As Boolean
        Public usemaxrate, usetargetsize, changefps, deblocking, upscale, chroma, rdo, weighted, bidirectional, fullrange, forcesample As Boolean
        Public adct, i4x4, p4x4, i8x8, p8x8, b8x8, pnsr, ssim, mixed, cabac, dct, pskip, directshow As Boolean
        Public calculated, encoded, AAC, blackbars As Boolean
        Public UseOAspect, NoResize, NoAudio, mpeg, avc, usesubs, fastpass1 As Boolean
        Public isinterlaced, remuxvideo, ADirectshow, bluray, mbtree, psychovisual, scenecut, nalhrd, aud As Boolean
        Public AspectRatio, OAspect, inputsample, Quality As Double
        ''' <summary>
        ''' The list is a reference type, so copying a video shares one tracks list between both
        ''' copies. On a new video it is Nothing until a list is assigned.
        ''' </summary>
        Public tracks As List(Of track)
        ''' <summary>
        ''' Long holds byte counts above Integer's 2,147,483,647 limit.
        ''' </summary>
        Public outputfilesize As Long

    End Structure
    <Serializable()> _
    Public Structure track
        Public path As String
        Public downmix, custombitrate As Boolean
        Public outputbitrate, outputchannels, inputchannels As Integer
        Public remux As Boolean
        Public bitrate As Integer
        Public delay As Single
        Public AAC As Boolean
        Public format As String
        Public directshow As Boolean
        Public AACMode, inputsample, samplerate As Integer
        Public forcesample, avsaudio As Boolean
    End Structure
End Module
