/* fxc.exe: .fx を D3DCompile で ps_2_0 のバイトコードにする (x86_64-w64-mingw32-gcc fxc.c -o fxc.exe -ld3dcompiler_47) */
#include <stdio.h>
#include <stdlib.h>
#include <d3dcompiler.h>

int main(int argc, char **argv)
{
    if (argc != 3) { fprintf(stderr, "usage: fxc input.fx output.ps\n"); return 2; }
    FILE *in = fopen(argv[1], "rb");
    if (!in) { perror(argv[1]); return 1; }
    fseek(in, 0, SEEK_END);
    long size = ftell(in);
    fseek(in, 0, SEEK_SET);
    char *source = malloc(size);
    fread(source, 1, size, in);
    fclose(in);

    ID3DBlob *code = NULL, *errors = NULL;
    HRESULT hr = D3DCompile(source, size, argv[1], NULL, NULL, "main", "ps_2_0", 0, 0, &code, &errors);
    /* エラーの文字列は 0 で終わるとは限らないので、長さを渡す */
    if (errors) fprintf(stderr, "%.*s\n", (int)errors->lpVtbl->GetBufferSize(errors), (char *)errors->lpVtbl->GetBufferPointer(errors));
    if (FAILED(hr)) return 1;

    FILE *out = fopen(argv[2], "wb");
    if (!out) { perror(argv[2]); return 1; }
    fwrite(code->lpVtbl->GetBufferPointer(code), 1, code->lpVtbl->GetBufferSize(code), out);
    fclose(out);
    return 0;
}
