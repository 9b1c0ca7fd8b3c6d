/* Stand-in for the handheld's sms.dll (libsms.so): the stand-in handheld has no SIM, so
   SmsGetPhoneNumber answers with a failure status and the program stores "UNKNOWN". */
void *SmsGetPhoneNumber(void *address)
{
    return (void *)1;
}
