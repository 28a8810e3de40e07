/*
 * Stand-in for PPSETIS.DLL, the card reader / PIN pad driver. It is not the device: the card
 * swiped and the PIN typed come from the file pinpad.txt in the working folder, read at each call:
 *   CARTAO=<track 2, e.g. 6032000000000001=2512>
 *   SENHA=<PIN>
 * With no card (or no PIN) in the file, the wait ends in time-out, as a real reader would.
 * Messages for the PIN pad display are printed on standard output.
 * Build: gcc -shared -fPIC -o libppsetis.so ppsetis.c
 */
#include <stdio.h>
#include <string.h>
#include <unistd.h>

#define PP_OK 0
#define PP_TIMEOUT (-3)
#define PP_CANCEL (-4)
#define PP_ALREADYOPEN (-5)
#define PP_NOTOPEN (-6)
#define PP_MCDATAERR (-21)

typedef short (*TestCancel)(void);

typedef struct {
    short iSize;
    short iTimeOut;
    char *pszMsg;
    TestCancel piTestCancel;
    char *pszPan;
    char *pszAmount;
    short iMasterKey;
    short uiRuf;
    char *pcWorkingKey;
    char *pcEncPINBlk;
} GetPINStruct;

static int aberto = 0;

/* Copies the value of "chave=" from pinpad.txt into valor; returns its length, 0 when absent. */
static int le_entrada(const char *chave, char *valor, size_t tamanho)
{
    char linha[256];
    size_t n = strlen(chave);
    int achou = 0;
    FILE *f = fopen("pinpad.txt", "r");
    valor[0] = '\0';
    if (!f) return 0;
    while (fgets(linha, sizeof linha, f)) {
        linha[strcspn(linha, "\r\n")] = '\0';
        if (strncmp(linha, chave, n) == 0 && linha[n] == '=') {
            strncpy(valor, linha + n + 1, tamanho - 1);
            valor[tamanho - 1] = '\0';
            achou = (int)strlen(valor);
        }
    }
    fclose(f);
    return achou;
}

/* Polls pinpad.txt every 200 ms for the key until the time-out or a cancel from the callback. */
static short espera(const char *chave, char *valor, size_t tamanho, short segundos, TestCancel cancela)
{
    int voltas = segundos * 5;
    do {
        if (le_entrada(chave, valor, tamanho) > 0) return PP_OK;
        if (cancela && cancela() == 1) return PP_CANCEL;
        if (voltas-- <= 0) break;
        usleep(200000);
    } while (1);
    return PP_TIMEOUT;
}

short PP_iOpen(void)
{
    if (aberto) return PP_ALREADYOPEN;
    aberto = 1;
    return PP_OK;
}

short PP_iClose(void)
{
    if (!aberto) return PP_NOTOPEN;
    aberto = 0;
    return PP_OK;
}

short PP_iDisplay(const char *msg)
{
    if (!aberto) return PP_NOTOPEN;
    printf("[PINPAD] %s\n", msg ? msg : "");
    fflush(stdout);
    return PP_OK;
}

/* The stand-in has no keys: it waits out the time and reports no key pressed. */
short PP_iWaitKey(short segundos, TestCancel cancela)
{
    if (!aberto) return PP_NOTOPEN;
    (void)cancela;
    if (segundos > 0) sleep(segundos);
    return PP_TIMEOUT;
}

short PP_iMagCardWait(short segundos, TestCancel cancela)
{
    char trilha[128];
    if (!aberto) return PP_NOTOPEN;
    return espera("CARTAO", trilha, sizeof trilha, segundos, cancela);
}

short PP_iMagCardRead(short trilhaNr, short tamanho, char *buffer)
{
    char trilha[128];
    (void)trilhaNr;
    if (!aberto) return PP_NOTOPEN;
    if (le_entrada("CARTAO", trilha, sizeof trilha) == 0) return PP_MCDATAERR;
    strncpy(buffer, trilha, tamanho);
    buffer[strlen(trilha) < (size_t)tamanho ? strlen(trilha) : (size_t)tamanho] = '\0';
    return PP_OK;
}

/* The PIN block written back is the typed PIN (at most 16 characters). */
short PP_iGetPIN(GetPINStruct *dados)
{
    char senha[17];
    short r;
    if (!aberto) return PP_NOTOPEN;
    if (dados->pszMsg) PP_iDisplay(dados->pszMsg);
    r = espera("SENHA", senha, sizeof senha, dados->iTimeOut, dados->piTestCancel);
    if (r == PP_OK) strcpy(dados->pcEncPINBlk, senha);
    return r;
}
