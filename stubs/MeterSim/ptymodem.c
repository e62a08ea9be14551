/* Stand-in for what a serial port keeps and a pseudo-terminal does not, for the meter stand-in's
 * line: the modem control lines (DTR, RTS, CTS, DSR, CD) and the parity and character size
 * setting. Mono's SerialPort sets DTR and RTS when it opens a port, and the C library checks that
 * parity took; on a pseudo-terminal both fail, so the open fails. Loaded into the program with
 * LD_PRELOAD, this keeps both per descriptor of a pseudo-terminal and reports CTS, DSR and CD as
 * up; everything else goes to the C library as it is. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <sys/sysmacros.h>
#include <termios.h>
#include <unistd.h>

#define MAX_FD 4096
#define LINE_BITS (CSIZE | CSTOPB | PARENB | PARODD)

static int lines[MAX_FD];
static tcflag_t line_cflag[MAX_FD];
static char line_kept[MAX_FD];

/* Unix98 pseudo-terminal slaves have majors 136 to 143. */
static int is_pty(int fd)
{
    struct stat st;

    return fd >= 0 && fd < MAX_FD && fstat(fd, &st) == 0 && S_ISCHR(st.st_mode) &&
           major(st.st_rdev) >= 136 && major(st.st_rdev) <= 143;
}

int ioctl(int fd, unsigned long request, ...)
{
    static int (*next_ioctl)(int, unsigned long, void *);
    va_list args;
    void *arg;
    int *bits;
    int rc;

    va_start(args, request);
    arg = va_arg(args, void *);
    va_end(args);
    if (next_ioctl == NULL)
        next_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    rc = next_ioctl(fd, request, arg);
    if (rc != -1 || (errno != ENOTTY && errno != EINVAL) || !is_pty(fd))
        return rc;
    bits = arg;
    switch (request) {
    case TIOCMGET:
        *bits = lines[fd] | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
        return 0;
    case TIOCMSET:
        lines[fd] = *bits;
        return 0;
    case TIOCMBIS:
        lines[fd] |= *bits;
        return 0;
    case TIOCMBIC:
        lines[fd] &= ~*bits;
        return 0;
    default:
        return rc;
    }
}

int tcsetattr(int fd, int action, const struct termios *settings)
{
    static int (*next_tcsetattr)(int, int, const struct termios *);
    int rc;

    if (next_tcsetattr == NULL)
        next_tcsetattr = (int (*)(int, int, const struct termios *))dlsym(RTLD_NEXT, "tcsetattr");
    rc = next_tcsetattr(fd, action, settings);
    /* The C library reports EINVAL when the terminal dropped parity or character size; the
     * rest of the settings took. */
    if ((rc == 0 || errno == EINVAL) && is_pty(fd)) {
        line_cflag[fd] = settings->c_cflag & LINE_BITS;
        line_kept[fd] = 1;
        rc = 0;
    }
    return rc;
}

int tcgetattr(int fd, struct termios *settings)
{
    static int (*next_tcgetattr)(int, struct termios *);
    int rc;

    if (next_tcgetattr == NULL)
        next_tcgetattr = (int (*)(int, struct termios *))dlsym(RTLD_NEXT, "tcgetattr");
    rc = next_tcgetattr(fd, settings);
    if (rc == 0 && is_pty(fd) && line_kept[fd])
        settings->c_cflag = (settings->c_cflag & ~LINE_BITS) | line_cflag[fd];
    return rc;
}
