/* Stand-in for Sdtapi.dll, the SDK of the second-generation ID-card reader (a Windows DLL that no
 * registry serves), built as libSdtapi.so, which Mono loads for DllImport("Sdtapi.dll").
 * No reader is attached here: InitComm opens no port, so the program reports that no reader was
 * found. Return codes follow the SDK: 1 means success, 0 failure. */

short InitComm(short port)
{
    (void)port;
    return 0;
}

short CloseComm(void)
{
    return 1;
}

short Authenticate(void)
{
    return 0;
}

short ReadBaseInfos(char *name, char *sex, char *folk, char *birthday, char *code, char *addr,
                    char *agency, char *startDate, char *endDate)
{
    (void)name; (void)sex; (void)folk; (void)birthday; (void)code; (void)addr;
    (void)agency; (void)startDate; (void)endDate;
    return 0;
}
