/*
 * Stand-in for the desktop's URL handling, loaded with LD_PRELOAD into Mono: Process.Start(url)
 * first tries the URL itself as a program, so for any path holding "http://" or "https://"
 * access() answers yes, stat() describes the stand-in browser named by STUB_BROWSER, and
 * execve() runs that browser with the URL as its argument. Every other path is left alone.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

/* Where the URL starts in the path (Mono may have put the working folder before it), or NULL. */
static const char *url_in(const char *path)
{
	const char *http = path ? strstr(path, "http://") : NULL;
	const char *https = path ? strstr(path, "https://") : NULL;
	return http && (!https || http < https) ? http : https;
}

int access(const char *path, int mode)
{
	static int (*real)(const char *, int);
	if (url_in(path))
		return 0;
	if (!real)
		real = dlsym(RTLD_NEXT, "access");
	return real(path, mode);
}

int stat(const char *path, struct stat *buf)
{
	static int (*real)(const char *, struct stat *);
	if (!real)
		real = dlsym(RTLD_NEXT, "stat");
	return real(url_in(path) ? getenv("STUB_BROWSER") : path, buf);
}

int execve(const char *path, char *const argv[], char *const envp[])
{
	static int (*real)(const char *, char *const[], char *const[]);
	if (!real)
		real = dlsym(RTLD_NEXT, "execve");
	if (url_in(path)) {
		char *browser = getenv("STUB_BROWSER");
		char *const args[] = { browser, (char *)url_in(path), NULL };
		return real(browser, args, envp);
	}
	return real(path, argv, envp);
}
