/*
 * Stand-in for the profile functions of KERNEL32.DLL that General.vb declares:
 * GetPrivateProfileString and WritePrivateProfileString, reading and writing key=value entries
 * under [section] headings of an INI file. Sections and keys match without regard to case; the
 * default is given back where the key is missing.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define LINE 4096

/* True when the line is the heading of that section. */
static int is_section(const char *line, const char *section)
{
	size_t n = strlen(section);
	return line[0] == '[' && strncasecmp(line + 1, section, n) == 0 && line[n + 1] == ']';
}

/* The value of the line when it holds that key, else NULL. */
static const char *value_of(const char *line, const char *key)
{
	size_t n = strlen(key);
	return strncasecmp(line, key, n) == 0 && line[n] == '=' ? line + n + 1 : NULL;
}

static void chomp(char *line)
{
	line[strcspn(line, "\r\n")] = '\0';
}

int GetPrivateProfileString(const char *app, const char *key, const char *def,
                            char *ret, int size, const char *file)
{
	char line[LINE];
	const char *found = def ? def : "";
	int in_section = 0;
	FILE *f = fopen(file, "r");
	while (f && fgets(line, sizeof line, f)) {
		chomp(line);
		if (line[0] == '[') {
			in_section = is_section(line, app);
		} else if (in_section && value_of(line, key)) {
			found = value_of(line, key);
			break;
		}
	}
	if (size > 0) {
		snprintf(ret, size, "%s", found);
	}
	if (f)
		fclose(f);
	return size > 0 ? (int)strlen(ret) : 0;
}

int WritePrivateProfileString(const char *app, const char *key, const char *value,
                              const char *file)
{
	char line[LINE];
	char *text = NULL;
	size_t length = 0;
	int in_section = 0, written = 0;
	FILE *f = fopen(file, "r");
	FILE *out = open_memstream(&text, &length);
	while (f && fgets(line, sizeof line, f)) {
		chomp(line);
		if (line[0] == '[') {
			if (in_section && !written) {
				fprintf(out, "%s=%s\n", key, value);
				written = 1;
			}
			in_section = is_section(line, app);
		} else if (in_section && !written && value_of(line, key)) {
			fprintf(out, "%s=%s\n", key, value);
			written = 1;
			continue;
		}
		fprintf(out, "%s\n", line);
	}
	if (!written) {
		if (!in_section)
			fprintf(out, "[%s]\n", app);
		fprintf(out, "%s=%s\n", key, value);
	}
	fclose(out);
	if (f)
		fclose(f);
	f = fopen(file, "w");
	if (f)
		fwrite(text, 1, length, f);
	free(text);
	return f != NULL && fclose(f) == 0;
}
