/* Stand-in for the two console functions that the AD program takes from the Windows DLL MSVCRT:
   _kbhit says whether a key waits on standard input without taking it, _getch takes one key.
   On a terminal each call reads keys one at a time, without Enter or echo, then puts the
   terminal back as it was. */
#include <poll.h>
#include <termios.h>
#include <unistd.h>

static int keys_unbuffered(struct termios *saved)
{
    struct termios t;
    if (tcgetattr(0, saved) != 0) return 0;
    t = *saved;
    t.c_lflag &= ~(ICANON | ECHO);
    t.c_cc[VMIN] = 1;
    t.c_cc[VTIME] = 0;
    tcsetattr(0, TCSANOW, &t);
    return 1;
}

int _kbhit(void)
{
    struct termios saved;
    struct pollfd p = { 0, POLLIN, 0 };
    int terminal = keys_unbuffered(&saved);
    int ready = poll(&p, 1, 0) > 0;
    if (terminal) tcsetattr(0, TCSANOW, &saved);
    return ready;
}

int _getch(void)
{
    struct termios saved;
    unsigned char key;
    int terminal = keys_unbuffered(&saved);
    int got = read(0, &key, 1);
    if (terminal) tcsetattr(0, TCSANOW, &saved);
    return got == 1 ? key : -1;
}
