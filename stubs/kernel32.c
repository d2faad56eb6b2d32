/*
 * Stand-in for Windows' kernel32, not part of the program: the two profile-string functions
 * that modMSP declares (GetPrivateProfileStringW, WritePrivateProfileStringW), so that Mono on
 * Linux can read and write config.ini. The build compiles it to libkernel32.so beside the
 * program. Mono hands the Declare's strings over as UTF-8 char* buffers; the backslashes of a
 * Windows path are folder separators here too. Sections and keys are found without regard to
 * case, as Windows does.
 */
#define _GNU_SOURCE
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

static char *ruta_local(const char *archivo)
{
    char *ruta = strdup(archivo), *c;
    for (c = ruta; *c; c++)
        if (*c == '\\')
            *c = '/';
    return ruta;
}

/* Cuts off the line end and the spaces around the text, in place. */
static char *recortar(char *texto)
{
    char *fin;
    while (isspace((unsigned char)*texto))
        texto++;
    fin = texto + strlen(texto);
    while (fin > texto && isspace((unsigned char)fin[-1]))
        *--fin = '\0';
    return texto;
}

/* For "[name]" answers 1 and leaves the name in *seccion; otherwise 0. */
static int es_seccion(char *linea, char **seccion)
{
    char *fin;
    linea = recortar(linea);
    if (linea[0] != '[' || (fin = strchr(linea, ']')) == NULL)
        return 0;
    *fin = '\0';
    *seccion = recortar(linea + 1);
    return 1;
}

/* For "key=value" whose key is clave answers the value; otherwise NULL. */
static char *valor_de(char *linea, const char *clave)
{
    char *igual = strchr(linea, '=');
    if (igual == NULL)
        return NULL;
    *igual = '\0';
    if (strcasecmp(recortar(linea), clave) != 0)
        return NULL;
    return recortar(igual + 1);
}

/* Copies the value of clave in seccion, or defecto, into buffer (tamano bytes with the final
   zero, no character cut in two), and answers the number of characters copied. */
int GetPrivateProfileStringW(const char *seccion, const char *clave, const char *defecto,
                             char *buffer, int tamano, const char *archivo)
{
    char *ruta = ruta_local(archivo), *linea = NULL, *copia = NULL, *nombre, *valor;
    size_t capacidad = 0;
    int en_seccion = 0, bytes, caracteres = 0, i;
    FILE *f = fopen(ruta, "r");

    if (f != NULL) {
        while (copia == NULL && getline(&linea, &capacidad, f) != -1) {
            if (es_seccion(linea, &nombre))
                en_seccion = strcasecmp(nombre, seccion) == 0;
            else if (en_seccion && (valor = valor_de(linea, clave)) != NULL)
                copia = strdup(valor);
        }
        fclose(f);
    }
    valor = copia != NULL ? copia : (char *)(defecto != NULL ? defecto : "");

    bytes = (int)strlen(valor);
    if (bytes > tamano - 1)
        bytes = tamano - 1;
    while (bytes > 0 && ((unsigned char)valor[bytes] & 0xC0) == 0x80)
        bytes--;
    if (tamano > 0) {
        memcpy(buffer, valor, bytes);
        buffer[bytes] = '\0';
    }
    for (i = 0; i < bytes; i++)
        if (((unsigned char)valor[i] & 0xC0) != 0x80)
            caracteres++;

    free(copia);
    free(linea);
    free(ruta);
    return caracteres;
}

/* Sets clave=valor in seccion: replaces the key where it is, adds it at the end of its
   section, or adds the section at the end of the file. Answers 1, or 0 when the file cannot be
   written. */
int WritePrivateProfileStringW(const char *seccion, const char *clave, const char *valor,
                               const char *archivo)
{
    char *ruta = ruta_local(archivo), *linea = NULL, *texto = NULL, *prueba, *nombre;
    size_t capacidad = 0, largo = 0;
    int en_seccion = 0, hecho = 0, correcto = 0;
    FILE *f = fopen(ruta, "r"), *salida = open_memstream(&texto, &largo);

    while (f != NULL && getline(&linea, &capacidad, f) != -1) {
        prueba = strdup(linea);
        if (es_seccion(prueba, &nombre)) {
            if (en_seccion && !hecho)
                hecho = fprintf(salida, "%s=%s\n", clave, valor) > 0;
            en_seccion = strcasecmp(nombre, seccion) == 0;
            fprintf(salida, "%s\n", recortar(linea));
        } else if (en_seccion && !hecho && valor_de(prueba, clave) != NULL) {
            hecho = fprintf(salida, "%s=%s\n", clave, valor) > 0;
        } else {
            fprintf(salida, "%s\n", recortar(linea));
        }
        free(prueba);
    }
    if (f != NULL)
        fclose(f);
    if (!hecho) {
        if (!en_seccion)
            fprintf(salida, "[%s]\n", seccion);
        fprintf(salida, "%s=%s\n", clave, valor);
    }
    fclose(salida);

    f = fopen(ruta, "w");
    if (f != NULL) {
        correcto = fwrite(texto, 1, largo, f) == largo;
        correcto = fclose(f) == 0 && correcto;
    }
    free(texto);
    free(linea);
    free(ruta);
    return correcto;
}
