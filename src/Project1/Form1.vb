' Builds one label through a native DLL and prints it when Command1 is clicked, from a form that
' also keeps a VB6-style shared default instance. The click handler runs a fixed sequence: open
' the port, set darkness, speed and label size, draw a rectangle, a downloaded PCX graphic, a
' barcode, a line, TrueType and internal text, PDF417 and QR symbols, then print one label and
' close the port. Every drawing call sits between OpenPort and PTK_PrintLabel, so the order of the
' calls is the order in which the label is built. The default instance lives in two shared fields
' that the constructor and DefInstance read and write together.
Option Strict Off
Option Explicit On

Namespace Project1
''' <summary>
''' Behaves like a VB6 form with an implicit default instance: code can reach Form1.DefInstance
''' without creating the form itself, and gets the startup instance or one that is built on demand.
''' </summary>
Friend Class Form1
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The default instance. The constructor sets it for the startup form or for an object built by
    ''' DefInstance, and the setter can replace it or clear it to Nothing.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As Form1
    ''' <summary>
    ''' True only while the DefInstance getter is running New, so the constructor knows to adopt the
    ''' object being built.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean

    ''' <summary>
    ''' Declare without Ansi, Unicode or Auto marshals every String here as ANSI. A String, ByVal or
    ''' ByRef, is copied back after the call, so a variable passed to one may hold a different value
    ''' afterwards.
    ''' </summary>
    Private Declare Function PTK_Getinfo Lib "CDFPSK.DLL" () As Short
    Private Declare Function PTK_SetPrintSpeed Lib "CDFPSK.DLL" (ByVal speed As Short) As Integer
    Private Declare Function PTK_SetDarkness Lib "CDFPSK.DLL" (ByVal darkness As Short) As Integer
    Private Declare Function PTK_DrawBarcode Lib "CDFPSK.DLL" (ByVal px As Integer, ByVal py As Integer, ByVal pdirec As Integer, ByVal typee As String, ByVal NarrowWidth As Integer, ByVal pHorizontal As Integer, ByVal pVertical As Integer, ByVal ptext As Byte, ByVal pstr As String) As Integer
    Private Declare Function OpenPort Lib "CDFPSK.DLL" (ByVal OP As Integer) As Integer
    Private Declare Sub ClosePort Lib "CDFPSK.DLL" ()
    Private Declare Function PTK_DrawTextTrueTypeW Lib "CDFPSK.DLL" (ByVal x As Integer, ByVal y As Integer, ByVal FHeight As Integer, ByVal FWidth As Integer, ByVal FType As String, ByVal Fspin As Integer, ByVal FWeight As Integer, ByVal FItalic As Integer, ByVal FUnline As Integer, ByVal FStrikeOut As Integer, ByVal id_name As String, ByVal data As String) As Integer
    Private Declare Function PTK_PcxGraphicsDel Lib "CDFPSK.DLL" (ByVal pid As String) As Integer
    Private Declare Function PTK_PcxGraphicsDownload Lib "CDFPSK.DLL" (ByVal pcxname As String, ByVal pcxpath As String) As Integer
    Private Declare Function PTK_PrintLabel Lib "CDFPSK.DLL" (ByVal number As Short, ByVal cpnumber As Short) As Integer
    Private Declare Function PTK_PrintPCX Lib "CDFPSK.DLL" (ByVal px As Short, ByVal py As Short, ByRef filename As String) As Integer
    Private Declare Function PTK_DrawPcxGraphics Lib "CDFPSK.DLL" (ByVal x As Integer, ByVal y As Integer, ByVal gname As String) As Integer
    Private Declare Function PTK_DrawLineOr Lib "CDFPSK.DLL" (ByVal px As Short, ByVal py As Short, ByVal plength As Short, ByVal pH As Short) As Integer
    Private Declare Function GetErrState Lib "CDFPSK.DLL" () As Short
    ''' <summary>
    ''' By default Declare marshals a Boolean as a 4-byte Win32 BOOL, so bFlag reaches the DLL as 0
    ''' or 1.
    ''' </summary>
    Private Declare Function PTK_SetLabelHeight Lib "CDFPSK.DLL" (ByVal lheight As Short, ByVal gapH As Short, ByVal gapOffset As Short, ByVal bFlag As Boolean) As Short
    Private Declare Function PTK_SetLabelWidth Lib "CDFPSK.DLL" (ByVal lwidth As Short) As Short
    Private Declare Function SetPCComPort Lib "CDFPSK.DLL" (ByVal BaudRate As Short, ByVal HandShake As Boolean) As Short
    Private Declare Function PTK_DrawText Lib "CDFPSK.DLL" (ByVal px As Short, ByVal py As Short, ByVal pdirec As Short, ByVal pFont As Short, ByVal pHorizontal As Short, ByVal pVertical As Short, ByVal ptext As Byte, ByVal pstr As String) As Integer
    Private Declare Function PTK_DrawRectangle Lib "CDFPSK.DLL" (ByVal px As Short, ByVal py As Short, ByVal thickness As Short, ByVal pEx As Short, ByVal pEy As Short) As Integer
    ''' <summary>
    ''' With no extension in Lib, Windows appends ".dll" when it loads the library, so this and the
    ''' QR declaration load the same file as the others.
    ''' </summary>
    Private Declare Function PTK_DrawBar2D_Pdf417 Lib "CDFPSK" (ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal v As Integer, ByVal s As Integer, ByVal c As Integer, ByVal px As Integer, ByVal py As Integer, ByVal r As Integer, ByVal l As Integer, ByVal t As Integer, ByVal o As Integer, ByVal LRTSTR As String) As Long
    Private Declare Function PTK_DrawBar2D_QR Lib "CDFPSK" (ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal v As Integer, ByVal o As Integer, ByVal r As Integer, ByVal m As Integer, ByVal g As Integer, ByVal s As Integer, ByVal LRTSTR As String) As Long

    ''' <summary>
    ''' Only the first qualifying instance becomes the default. Once m_vb6FormDefInstance is set,
    ''' later instances never replace it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' EntryPoint is Nothing when the assembly has no entry point, and reading
                ' DeclaringType would then throw. The empty Catch lets construction finish without
                ' setting a default.
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Rebuilds lazily. For example, after the user closes the default form it is disposed, so the
    ''' next Get creates a new Form1 and returns that one.
    ''' </summary>
    Public Shared Property DefInstance() As Form1
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                ' The flag is raised before New so that the constructor's first branch stores Me.
                ' The assignment on the next line then stores the same object again.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New Form1()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As Form1)
            ' Assigning Nothing makes the next Get build a fresh form.
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        ' The S suffix makes &HFF a Short literal, which widens to OpenPort's Integer parameter.
        OpenPort(&HFFS)
        PTK_SetDarkness(10)
        PTK_SetPrintSpeed(4)
        ' Height and width are set before any drawing call, because the drawing calls place items
        ' at coordinates on this label.
        PTK_SetLabelHeight(600, 16, 0, False)
        PTK_SetLabelWidth(800)
        PTK_DrawRectangle(58, 15, 3, 555, 312)

        Dim somefile As String
        Dim somepath As String
        somefile = "PCX"
        ' Deleting first means the download below stores the graphic under the name "PCX" again.
        PTK_PcxGraphicsDel(somefile)
        ' The call above may have changed somefile, so it is set again. Delete, download and
        ' draw must all use the same name "PCX".
        somefile = "PCX"
        somepath = "logo.pcx"
        PTK_PcxGraphicsDownload(somefile, somepath)

        Dim IntX2 As Integer = 80
        Dim IntY2 As Integer = 20
        ' somepath is reused here to carry the stored graphic's name, not a file path. It must
        ' match the name used in the delete and download calls.
        somepath = "PCX"
        PTK_DrawPcxGraphics(IntX2, IntY2, somepath)

        Dim typee As String
        Dim pstr As String

        Dim px As Integer
        Dim py As Integer
        Dim pdirec As Integer
        ' The barcode type goes to the DLL as a string, not as a number.
        typee = "1"
        Dim NarrowWidth As Integer
        Dim pHorizontal As Integer
        Dim pVertical As Integer
        Dim ptext As Byte
        pstr = "123456789"

        px = 300
        py = 23
        pdirec = 0
        NarrowWidth = 2
        pHorizontal = 2
        pVertical = 50
        ptext = 66


        PTK_DrawBarcode(px, py, pdirec, typee, NarrowWidth, pHorizontal, pVertical, ptext, pstr)

        PTK_DrawLineOr(58, 100, 500, 3)


        Dim x As Integer
        Dim y As Integer
        Dim FHeight As Integer
        Dim FWidth As Integer
        Dim FType As String
        Dim Fspin As Integer
        Dim FWeight As Integer
        Dim FItalic As Integer
        Dim FUnline As Integer
        Dim FStrikeOut As Integer
        Dim id_name As String
        Dim data As String
        x = 80
        y = 120
        FHeight = 40
        FWidth = 0
        FType = "Arial"
        Fspin = 1
        FWeight = 400
        FItalic = 0
        FUnline = 0
        FStrikeOut = 0
        id_name = "A1"
        data = "TrueTypeFont"
        ' Call function
        PTK_DrawTextTrueTypeW(x, y, FHeight, FWidth, FType, Fspin, FWeight, FItalic, FUnline, FStrikeOut, id_name, data)

        Dim text As Byte
        ' All three are Int16, because the As clause applies to every name in the list.
        Dim pdirecc, pHoriz, pVerti As Int16
        Dim pFont As Int16

        ' xx and yy are Int16 like the other four, so every argument matches PTK_DrawText's Short
        ' parameters exactly.
        Dim xx As Int16
        Dim yy As Int16
        Dim str As String
        text = 78
        xx = 80
        yy = 168
        pdirecc = 0
        pFont = 3
        pHoriz = 1
        pVerti = 1
        str = ("Internal Soft Font")
        PTK_DrawText(xx, yy, pdirecc, pFont, pHoriz, pVerti, text, str)


        Dim x1 As Integer
        Dim y1 As Integer
        Dim w As Integer
        Dim v As Integer
        Dim s As Integer
        Dim c As Integer
        Dim px1 As Integer
        Dim py1 As Integer
        Dim r As Integer
        Dim l As Integer
        Dim t As Integer
        Dim o As Integer
        Dim LRTSTR As String
        x1 = 80
        y1 = 210
        w = 400
        v = 300
        s = 0
        c = 0
        px1 = 3
        py1 = 7
        r = 10
        l = 2
        t = 0
        o = 0
        LRTSTR = "1234567890"
        '// Call function
        PTK_DrawBar2D_Pdf417(x1, y1, w, v, s, c, px1, py1, r, l, t, o, LRTSTR)


        Dim x2 As Integer
        Dim y2 As Integer
        Dim w1 As Integer
        Dim v1 As Integer
        Dim o1 As Integer
        Dim r1 As Integer
        Dim m As Integer
        Dim g As Integer
        Dim s1 As Integer
        Dim LRTSTR1 As String
        '// Assign value
        x2 = 420
        y2 = 120
        w1 = 180
        v1 = 180
        o1 = 0
        r1 = 3
        m = 2
        g = 0
        s1 = 0
        LRTSTR1 = "Sample Printing Works"
        '// Call function
        PTK_DrawBar2D_QR(x2, y2, w1, v1, o1, r1, m, g, s1, LRTSTR1)


        Dim xxx As Integer
        Dim yyy As Integer
        Dim FHeighttt As Integer
        Dim FWidthtt As Integer
        Dim FTypeee As String
        Dim Fspintt As Integer
        Dim FWeightt As Integer
        Dim FItalict As Integer
        Dim FUnlinet As Integer
        Dim FStrikeOutt As Integer
        Dim id_namee As String
        Dim datae As String
        xxx = 80
        yyy = 260
        FHeighttt = 19
        FWidthtt = 0
        FTypeee = "Arial"
        Fspintt = 1
        FWeightt = 700
        FItalict = 0
        FUnlinet = 0
        FStrikeOutt = 0
        id_namee = "A3"
        datae = "Use different id_name for different Truetype font objects"
        ' Call function
        PTK_DrawTextTrueTypeW(xxx, yyy, FHeighttt, FWidthtt, FTypeee, Fspintt, FWeightt, FItalict, FUnlinet, FStrikeOutt, id_namee, datae)

        ' Prints everything queued since OpenPort. An exception from any earlier call, such as a
        ' DllNotFoundException when the library cannot be loaded, leaves the handler before this
        ' line and before ClosePort.
        PTK_PrintLabel(1, 1)
        ClosePort()

    End Sub
End Class
End Namespace
