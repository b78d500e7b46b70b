/* Stand-in for the game client whose window BigChat shows: it stays up until it is ended.
   Built as an executable named moac, the file name that BigChat's process list looks for. */
#include <unistd.h>

int main(void)
{
    for (;;)
        pause();
}
