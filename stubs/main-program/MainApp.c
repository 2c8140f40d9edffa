/* Stand-in for the main program that UpdateList.xml's SoftName names: the updater starts it as
   MainApp.exe from the app folder and looks for it by process name, so it is a native program.
   It records the arguments it got in started.txt beside itself, then stays running for
   MAIN_STAY seconds (none when unset). */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

int main(int argc, char **argv)
{
    char path[4096] = "";
    readlink("/proc/self/exe", path, sizeof path - 16);
    strcpy(strrchr(path, '/') + 1, "started.txt");
    FILE *log = fopen(path, "a");
    for (int i = 1; i < argc; i++)
        fprintf(log, i > 1 ? " %s" : "%s", argv[i]);
    fprintf(log, "\n");
    fclose(log);
    sleep(getenv("MAIN_STAY") ? atoi(getenv("MAIN_STAY")) : 0);
    return 0;
}
