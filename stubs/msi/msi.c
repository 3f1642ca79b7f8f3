/* Stand-in for Windows Installer (msi.dll), which is not on this machine. It answers the four
 * calls the update client (025, WindowsInstaller.MSIInterop) declares, from a plain product list:
 * the file that the environment variable MSI_PRODUCT_LIST names, else
 * ~/.local/share/msi/products.txt. Each line is "product-code<TAB>name<TAB>value"; a name is a
 * product property (ProductName, VersionString, ...) or Patch or Feature, which may repeat.
 * Lines starting with # are skipped. Built by 025's project into libmsi.so. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <stdint.h>

#define ERROR_SUCCESS 0
#define ERROR_MORE_DATA 234
#define ERROR_NO_MORE_ITEMS 259
#define ERROR_UNKNOWN_PRODUCT 1605
#define ERROR_UNKNOWN_PROPERTY 1608

static FILE *open_list(void)
{
    char path[4096];
    const char *name = getenv("MSI_PRODUCT_LIST");
    if (name == NULL || *name == 0) {
        const char *home = getenv("HOME");
        if (home == NULL) return NULL;
        snprintf(path, sizeof path, "%s/.local/share/msi/products.txt", home);
        name = path;
    }
    return fopen(name, "r");
}

/* Looks for the index-th line of product (any product when product is NULL) with the given name.
 * Copies its product code and value; sets *known when the product has any line at all. */
static int find(const char *product, const char *name, unsigned index, char *code, char *value, int *known)
{
    char line[2048];
    int found = 0;
    FILE *f = open_list();
    if (known) *known = 0;
    if (f == NULL) return 0;
    while (!found && fgets(line, sizeof line, f)) {
        char *c = strtok(line, "\t\r\n"), *n = strtok(NULL, "\t\r\n"), *v = strtok(NULL, "\r\n");
        if (c == NULL || n == NULL || *c == '#') continue;
        if (product != NULL && strcasecmp(c, product) != 0) continue;
        if (known) *known = 1;
        if (strcmp(n, name) != 0 || index-- > 0) continue;
        strcpy(code, c);
        strcpy(value, v ? v : "");
        found = 1;
    }
    fclose(f);
    return found;
}

/* Copies text into a buffer of *size characters, as Windows Installer does: a buffer too small
 * gives ERROR_MORE_DATA and the length needed. */
static uint32_t copy_out(const char *text, char *buffer, uint32_t *size)
{
    uint32_t length = (uint32_t)strlen(text);
    uint32_t room = *size;
    *size = length;
    if (length >= room) return ERROR_MORE_DATA;
    strcpy(buffer, text);
    return ERROR_SUCCESS;
}

uint32_t MsiEnumProducts(uint32_t index, char *product)
{
    char code[2048], value[2048];
    if (!find(NULL, "ProductName", index, code, value, NULL)) return ERROR_NO_MORE_ITEMS;
    uint32_t size = 39;
    return copy_out(code, product, &size);
}

uint32_t MsiGetProductInfo(const char *product, const char *property, char *value, uint32_t *size)
{
    char code[2048], text[2048];
    int known;
    if (!find(product, property, 0, code, text, &known))
        return known ? ERROR_UNKNOWN_PROPERTY : ERROR_UNKNOWN_PRODUCT;
    return copy_out(text, value, size);
}

static uint32_t enum_named(const char *product, const char *name, uint32_t index, char *out)
{
    char code[2048], text[2048];
    int known;
    if (!find(product, name, index, code, text, &known))
        return known ? ERROR_NO_MORE_ITEMS : ERROR_UNKNOWN_PRODUCT;
    uint32_t size = 39;
    if (strcmp(name, "Feature") == 0) size = 1000;
    return copy_out(text, out, &size);
}

uint32_t MsiEnumPatches(const char *product, uint32_t index, char *patch, char *transforms, uint32_t *transformsSize)
{
    uint32_t result = enum_named(product, "Patch", index, patch);
    if (result == ERROR_SUCCESS && *transformsSize > 0) { transforms[0] = 0; *transformsSize = 0; }
    return result;
}

uint32_t MsiEnumFeatures(const char *product, uint32_t index, char *feature, char *parent)
{
    uint32_t result = enum_named(product, "Feature", index, feature);
    if (result == ERROR_SUCCESS) parent[0] = 0;
    return result;
}
