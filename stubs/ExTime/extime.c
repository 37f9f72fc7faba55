/* Stand-in for the ExTime timing program that 003 ImpinjListener forwards to. A native program
   named ExTime, so that Process.GetProcessesByName("ExTime") finds it under Mono. It prints each
   message handed to it by PostMessage (stubs/WinApi: a UDP datagram "msg wParam lParam" on
   127.0.0.1, port EXTIME_PORT, default 1445) and, started as `ExTime connect`, connects to
   ImpinjListener on TCP port 1444 and prints each line that arrives. */
#include <arpa/inet.h>
#include <poll.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/socket.h>
#include <unistd.h>

int main(int argc, char **argv)
{
    const char *port = getenv("EXTIME_PORT");
    struct sockaddr_in a = { .sin_family = AF_INET, .sin_port = htons(port ? atoi(port) : 1445) };
    inet_pton(AF_INET, "127.0.0.1", &a.sin_addr);
    struct pollfd p[2] = { { socket(AF_INET, SOCK_DGRAM, 0), POLLIN }, { -1, POLLIN } };
    if (bind(p[0].fd, (struct sockaddr *)&a, sizeof a)) { perror("ExTime: bind"); return 1; }
    setvbuf(stdout, NULL, _IOLBF, 0);
    if (argc > 1 && !strcmp(argv[1], "connect")) {
        a.sin_port = htons(1444);
        p[1].fd = socket(AF_INET, SOCK_STREAM, 0);
        while (connect(p[1].fd, (struct sockaddr *)&a, sizeof a)) sleep(1);
        printf("connected\n");
    }
    char buf[512];
    for (;;) {
        poll(p, 2, -1);
        if (p[0].revents & POLLIN) {
            int n = recv(p[0].fd, buf, sizeof buf - 1, 0);
            buf[n > 0 ? n : 0] = 0;
            printf("message %s\n", buf);
        }
        if (p[1].revents & (POLLIN | POLLHUP)) {
            int n = recv(p[1].fd, buf, sizeof buf - 1, 0);
            if (n <= 0) { printf("closed\n"); close(p[1].fd); p[1].fd = -1; continue; }
            buf[n] = 0;
            fputs(buf, stdout);
        }
    }
}
