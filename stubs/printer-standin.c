/*
 * Stand-in for the receipt printer itself (a device, not rebuilt): it listens on 127.0.0.1:9100
 * and, given a path, on a pseudo-terminal linked at that path (for COM and USB ports), writes
 * every byte that it is sent to a file, answers status queries with the status given at its
 * start, and plays the card reader with the card given at its start. See lkprint.c for the wire
 * protocol.
 *
 * usage: printer-standin OUTFILE [-s STATUS] [-c TRACK1|TRACK2|TRACK3] [-l PATH]
 */
#define _GNU_SOURCE
#include <fcntl.h>
#include <netinet/in.h>
#include <poll.h>
#include <signal.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/mount.h>
#include <sys/socket.h>
#include <sys/stat.h>
#include <termios.h>
#include <unistd.h>
#include <arpa/inet.h>

static volatile sig_atomic_t stop;
static int status, reading, mask, state;
static char *card[3];

static void on_signal(int sig)
{
	(void)sig;
	stop = 1;
}

static void answer_read(int fd)
{
	unsigned char b[260];
	int t, i, n;
	if (!reading || !card[0]) {
		b[0] = 2;
		write(fd, b, 1);
		return;
	}
	b[0] = 0;
	write(fd, b, 1);
	for (t = 0; t < 3; t++) {
		n = (mask & (1 << t)) && card[t] ? (int)strlen(card[t]) : 0;
		b[0] = n;
		memcpy(b + 1, card[t], n);
		b[n + 1] = 0;
		for (i = 0; i < n; i++)
			b[n + 1] ^= b[i + 1];
		write(fd, b, n + 2);
	}
}

/* Follows DLE EOT n and FS 'm' x [n] through the stream, whatever else it carries. */
static void take(int fd, unsigned char c)
{
	unsigned char st;
again:
	switch (state) {
	case 0:
		state = c == 0x10 ? 1 : c == 0x1c ? 10 : 0;
		return;
	case 1:
		if (c != 0x04)
			break;
		state = 2;
		return;
	case 2:
		st = status | (reading ? 0x40 : 0);
		write(fd, &st, 1);
		state = 0;
		return;
	case 10:
		if (c != 'm')
			break;
		state = 11;
		return;
	case 11:
		state = 0;
		if (c == 'S')
			state = 12;
		else if (c == 'R')
			answer_read(fd);
		else if (c == 'C')
			reading = 0;
		return;
	case 12:
		mask = c;
		reading = 1;
		state = 0;
		return;
	}
	state = 0;
	goto again;
}

int main(int argc, char **argv)
{
	struct sockaddr_in addr = { 0 };
	struct sigaction sa = { 0 };
	struct termios t;
	struct stat lst;
	char *link = NULL, *p;
	int opt, out, lfd, cfd = -1, mfd = -1, sfd, one = 1, mounted = 0;
	unsigned char buf[4096];

	while ((opt = getopt(argc, argv, "s:c:l:")) != -1) {
		if (opt == 's')
			status = atoi(optarg);
		else if (opt == 'c')
			for (p = strdup(optarg), opt = 0; opt < 3; opt++)
				card[opt] = strsep(&p, "|");
		else if (opt == 'l')
			link = optarg;
		else
			return 2;
	}
	if (optind >= argc) {
		fprintf(stderr, "usage: printer-standin OUTFILE [-s STATUS] [-c TRACK1|TRACK2|TRACK3] [-l PATH]\n");
		return 2;
	}
	out = open(argv[optind], O_WRONLY | O_CREAT | O_TRUNC, 0644);
	lfd = socket(AF_INET, SOCK_STREAM, 0);
	setsockopt(lfd, SOL_SOCKET, SO_REUSEADDR, &one, sizeof one);
	addr.sin_family = AF_INET;
	addr.sin_port = htons(9100);
	addr.sin_addr.s_addr = htonl(INADDR_LOOPBACK);
	if (out < 0 || bind(lfd, (struct sockaddr *)&addr, sizeof addr) != 0 || listen(lfd, 4) != 0) {
		perror("printer-standin");
		return 1;
	}
	if (link) {
		/* The stand-in keeps the terminal side open too, so the port survives its users. */
		mfd = posix_openpt(O_RDWR | O_NOCTTY);
		if (mfd < 0 || grantpt(mfd) || unlockpt(mfd) || (sfd = open(ptsname(mfd), O_RDWR | O_NOCTTY)) < 0) {
			perror("printer-standin: pty");
			return 1;
		}
		tcgetattr(sfd, &t);
		cfmakeraw(&t);
		tcsetattr(sfd, TCSANOW, &t);
		p = strdup(link);
		if (strrchr(p, '/') && strrchr(p, '/') != p) {
			*strrchr(p, '/') = 0;
			mkdir(p, 0755);
		}
		if (lstat(link, &lst) == 0 && !S_ISLNK(lst.st_mode))
			mounted = mount(ptsname(mfd), link, NULL, MS_BIND, NULL) == 0;
		else if (unlink(link), symlink(ptsname(mfd), link) != 0)
			perror("printer-standin: link");
		if (lstat(link, &lst) != 0 && !mounted) {
			perror("printer-standin: link");
			return 1;
		}
	}
	sa.sa_handler = on_signal;
	sigaction(SIGTERM, &sa, NULL);
	sigaction(SIGINT, &sa, NULL);
	signal(SIGPIPE, SIG_IGN);
	printf("listening\n");
	fflush(stdout);

	while (!stop) {
		struct pollfd pf[3] = { { lfd, POLLIN, 0 }, { cfd, POLLIN, 0 }, { mfd, POLLIN, 0 } };
		int i;
		if (poll(pf, 3, -1) < 0)
			continue;
		if (pf[0].revents & POLLIN) {
			if (cfd >= 0)
				close(cfd);
			cfd = accept(lfd, NULL, NULL);
			state = 0;
		}
		for (i = 1; i < 3; i++) {
			ssize_t n, k;
			if (!(pf[i].revents & (POLLIN | POLLHUP | POLLERR)))
				continue;
			n = read(pf[i].fd, buf, sizeof buf);
			if (n <= 0 && i == 1) {
				close(cfd);
				cfd = -1;
				continue;
			}
			if (n > 0 && write(out, buf, n) != n)
				perror("printer-standin: record");
			for (k = 0; k < n; k++)
				take(pf[i].fd, buf[k]);
		}
	}
	if (mounted)
		umount2(link, MNT_DETACH);
	else if (link)
		unlink(link);
	return 0;
}
