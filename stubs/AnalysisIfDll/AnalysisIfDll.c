/* Stand-in for the stress-ECG vendor's analysis interface DLL (AnalysisIfDll.dll), as the stress module (159) calls it:
   the hardware security key can't be had, so this stand-in reports that no key is installed. */

/* The stress test's hardware security key: 0 = not installed. */
int EzStressKeyInstalled(void)
{
    return 0;
}

/* The processor check of the module's start-up: any processor this builds for is past a Pentium II. */
int IsPentiumIIOrHigher(void)
{
    return 1;
}
