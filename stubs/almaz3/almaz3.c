/* Stand-in for almaz3.dll, the hardware licence key's library. There is no key on this machine:
   every function answers with an error code and touches none of its arguments. Mono finds it for
   "almaz3.dll" as libalmaz3.so (built by .ci/run and test.sh). */
#define NO_KEY 1

int AOpenDeviceCFG3(void) { return NO_KEY; }
int ACloseDevice3(void) { return NO_KEY; }
int ARead3(void) { return NO_KEY; }
int AEncrypt3(void) { return NO_KEY; }
int ADecrypt3(void) { return NO_KEY; }
int AGetLicenseDays3(void) { return NO_KEY; }
