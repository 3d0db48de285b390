/* Stand-in for the EMR's native security library NGEMRSecurity.dll, which no part of the suite holds: the one
 * call the EHR business logic (195), its screens (201) and the patient education browser (108) make. UseNgAudit
 * tells them that the EMR's own audit is in use, so that they write their chart-access and change audit entries
 * through GalraNo.Audit.Client. */
int UseNgAudit(void)
{
    return 1;
}
