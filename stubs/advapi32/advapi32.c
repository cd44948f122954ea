/* Stands in for the Windows advapi32.dll crypto provider call the product makes (CryptoX's constructor):
   CryptAcquireContextA hands out a new provider handle. Built as libadvapi32.so beside the assemblies, where
   Mono looks for "advapi32.dll". */
static int next_provider = 0;

int CryptAcquireContextA(int *phProv, const char *container, const char *provider, int provType, int flags)
{
    if (phProv == 0) return 0;
    *phProv = ++next_provider;
    return 1;
}
