/*
 * Stand-in for the label printer's driver library, CDFPSK.DLL, which is a Windows DLL for a
 * device and can't be had here. It holds only the functions that the two Form1 click handlers
 * call. No printer is driven: each call writes one line, its name and its arguments, to the
 * output that OpenPort opens, the file named by CDFPSK_OUT (appended to) or standard output.
 * A call while no port is open writes nothing and returns an error.
 */
#include <stdio.h>
#include <stdlib.h>
#include <stdarg.h>

static FILE *port;

static int put(const char *format, ...)
{
    va_list args;

    if (port == NULL)
        return -1;
    va_start(args, format);
    vfprintf(port, format, args);
    va_end(args);
    fputc('\n', port);
    fflush(port);
    return 0;
}

int OpenPort(int op)
{
    const char *out = getenv("CDFPSK_OUT");

    port = out != NULL ? fopen(out, "a") : stdout;
    return put("OpenPort %d", op);
}

void ClosePort(void)
{
    if (put("ClosePort") == 0 && port != stdout)
        fclose(port);
    port = NULL;
}

int PTK_SetDarkness(short darkness)
{
    return put("PTK_SetDarkness %d", darkness);
}

int PTK_SetPrintSpeed(short speed)
{
    return put("PTK_SetPrintSpeed %d", speed);
}

short PTK_SetLabelHeight(short lheight, short gapH, short gapOffset, int bFlag)
{
    return put("PTK_SetLabelHeight %d %d %d %d", lheight, gapH, gapOffset, bFlag);
}

short PTK_SetLabelWidth(short lwidth)
{
    return put("PTK_SetLabelWidth %d", lwidth);
}

int PTK_DrawRectangle(short px, short py, short thickness, short pEx, short pEy)
{
    return put("PTK_DrawRectangle %d %d %d %d %d", px, py, thickness, pEx, pEy);
}

int PTK_PcxGraphicsDel(char *pid)
{
    return put("PTK_PcxGraphicsDel \"%s\"", pid);
}

int PTK_PcxGraphicsDownload(char *pcxname, char *pcxpath)
{
    FILE *file = fopen(pcxpath, "rb");
    long size;

    if (file == NULL) {
        put("PTK_PcxGraphicsDownload \"%s\" \"%s\" error", pcxname, pcxpath);
        return -1;
    }
    fseek(file, 0, SEEK_END);
    size = ftell(file);
    fclose(file);
    return put("PTK_PcxGraphicsDownload \"%s\" \"%s\" %ld", pcxname, pcxpath, size);
}

int PTK_DrawPcxGraphics(int x, int y, char *gname)
{
    return put("PTK_DrawPcxGraphics %d %d \"%s\"", x, y, gname);
}

int PTK_DrawBarcode(int px, int py, int pdirec, char *typee, int NarrowWidth, int pHorizontal,
                    int pVertical, unsigned char ptext, char *pstr)
{
    return put("PTK_DrawBarcode %d %d %d \"%s\" %d %d %d %d \"%s\"", px, py, pdirec, typee,
               NarrowWidth, pHorizontal, pVertical, ptext, pstr);
}

int PTK_DrawLineOr(short px, short py, short plength, short pH)
{
    return put("PTK_DrawLineOr %d %d %d %d", px, py, plength, pH);
}

int PTK_DrawTextTrueTypeW(int x, int y, int FHeight, int FWidth, char *FType, int Fspin,
                          int FWeight, int FItalic, int FUnline, int FStrikeOut, char *id_name,
                          char *data)
{
    return put("PTK_DrawTextTrueTypeW %d %d %d %d \"%s\" %d %d %d %d %d \"%s\" \"%s\"", x, y,
               FHeight, FWidth, FType, Fspin, FWeight, FItalic, FUnline, FStrikeOut, id_name,
               data);
}

int PTK_DrawText(short px, short py, short pdirec, short pFont, short pHorizontal,
                 short pVertical, unsigned char ptext, char *pstr)
{
    return put("PTK_DrawText %d %d %d %d %d %d %d \"%s\"", px, py, pdirec, pFont, pHorizontal,
               pVertical, ptext, pstr);
}

long long PTK_DrawBar2D_Pdf417(int x, int y, int w, int v, int s, int c, int px, int py, int r,
                               int l, int t, int o, char *LRTSTR)
{
    return put("PTK_DrawBar2D_Pdf417 %d %d %d %d %d %d %d %d %d %d %d %d \"%s\"", x, y, w, v, s,
               c, px, py, r, l, t, o, LRTSTR);
}

long long PTK_DrawBar2D_QR(int x, int y, int w, int v, int o, int r, int m, int g, int s,
                           char *LRTSTR)
{
    return put("PTK_DrawBar2D_QR %d %d %d %d %d %d %d %d %d \"%s\"", x, y, w, v, o, r, m, g, s,
               LRTSTR);
}

int PTK_PrintLabel(short number, short cpnumber)
{
    return put("PTK_PrintLabel %d %d", number, cpnumber);
}
