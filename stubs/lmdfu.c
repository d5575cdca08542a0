/* Stand-in for the firmware-programming library lmdfu.dll (see README), built with gcc as a shared
 * library under the file name that 002 and 003 load. It holds only the functions they call. Each
 * returns 0 when the firmware file that the name gives (in the current folder) exists and is not
 * empty, and 1 otherwise; it prints what it was asked to do. It never opens the port it is given. */
#include <stdio.h>
#include <string.h>
#include <sys/stat.h>

static char firmware[4096];

static unsigned char program(const char *stage, int baud_rate, const char *port)
{
	struct stat st;
	unsigned char result = stat(firmware, &st) == 0 && S_ISREG(st.st_mode) && st.st_size > 0 ? 0 : 1;

	if (port)
		printf("lmdfu: %s %s at %d on %s: %s\n", stage, firmware, baud_rate, port, result ? "fail" : "ok");
	else
		printf("lmdfu: %s %s: %s\n", stage, firmware, result ? "fail" : "ok");
	fflush(stdout);
	return result;
}

unsigned char MWL_Execute_DFU_USB(const char *binname)
{
	snprintf(firmware, sizeof firmware, "%s", binname);
	return program("USB", 0, NULL);
}

unsigned char MWL_Execute_DFU_0(const char *binname, int baud_rate, const char *port)
{
	snprintf(firmware, sizeof firmware, "%s", binname);
	return program("UART stage 0", baud_rate, port);
}

#define STAGE(n) \
	unsigned char MWL_Execute_DFU_##n(int baud_rate, const char *port) \
	{ \
		return program("UART stage " #n, baud_rate, port); \
	}

STAGE(1) STAGE(2) STAGE(3) STAGE(4) STAGE(5) STAGE(6) STAGE(7)
