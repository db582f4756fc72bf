/*
 * Stand-in for unlha32.dll, the LHA archive library that General.vb declares: UnlhaGetVersion,
 * and Unlha for the command that General.LhaExtractArchive gives ("x archive dir\ *", archive and
 * dir quoted when they hold spaces), extracting every file of the .lzh archive into that folder
 * with Debian's liblhasa. Unlha returns 0 on success and non-zero on failure.
 */
#include <errno.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <lhasa.h>

unsigned short UnlhaGetVersion(void)
{
	return 100;
}

/* Copies the next word of the command line, quoted or not, with '\' read as '/'. */
static const char *next_word(const char *p, char *word, size_t size)
{
	size_t n = 0;
	int quoted = 0;
	while (*p == ' ')
		p++;
	for (; *p && (quoted || *p != ' '); p++) {
		if (*p == '"')
			quoted = !quoted;
		else if (n + 1 < size)
			word[n++] = *p == '\\' ? '/' : *p;
	}
	word[n] = '\0';
	return p;
}

/* Makes every folder of the path above its last '/'. */
static void make_parents(char *path)
{
	for (char *s = strchr(path + 1, '/'); s; s = strchr(s + 1, '/')) {
		*s = '\0';
		mkdir(path, 0755);
		*s = '/';
	}
}

int Unlha(int hwnd, const char *szCmdLine, char *szOutput, int dwSize)
{
	char command[16], archive[4096], dir[4096], out[8192];
	const char *p = next_word(szCmdLine, command, sizeof command);
	p = next_word(p, archive, sizeof archive);
	next_word(p, dir, sizeof dir);
	if (strcmp(command, "x") != 0)
		return 1;

	FILE *f = fopen(archive, "rb");
	if (f == NULL)
		return 2;
	LHAInputStream *stream = lha_input_stream_from_FILE(f);
	LHAReader *reader = lha_reader_new(stream);
	LHAFileHeader *header;
	int files = 0, failed = 0;
	while (!failed && (header = lha_reader_next_file(reader)) != NULL) {
		snprintf(out, sizeof out, "%s%s%s", dir, header->path ? header->path : "",
		         header->filename ? header->filename : "");
		make_parents(out);
		if (strcmp(header->compress_method, LHA_COMPRESS_TYPE_DIR) == 0) {
			mkdir(out, 0755);
		} else if (lha_reader_extract(reader, out, NULL, NULL)) {
			files++;
		} else {
			failed = 1;
		}
	}
	lha_reader_free(reader);
	lha_input_stream_free(stream);
	fclose(f);
	return failed || files == 0 ? 3 : 0;
}
