/* Stand-in for UNLHA32.DLL, the Windows LZH archiver library that 001_JB00, 010_J900 and 011_JC00 call
 * through Declare: int Unlha(hwnd, command, buffer, size).  It carries out the two commands the code sends,
 *     a "<dir>\aoiro5_bak<Nen>.lzh" "<dir>\aoiro5_h.mdb"     add the file (name only) to the archive
 *     e -c "<dir>\temp.lzh" "<dir>\" *.*                      extract every member into <dir>, overwriting
 * by handing on to Debian's jlha (jlha-utils), so the archives are real LZH.  "\" and "/" are both taken as
 * path separators.  jlha's output is copied into buffer.  Returns 0 on success, non-zero on any failure.
 * jlha always exits with 0, so a run counts as failed when it wrote anything to stderr or nothing to stdout.
 * jlha keeps the archive it updates as <arc>.bak (the extension replaced); that copy is removed again.
 * Build: gcc -shared -fPIC -O2 -o bin/UNLHA32.DLL stubs/unlha32/unlha32.c */
#define _GNU_SOURCE
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>
#include <sys/wait.h>

#define MAXARGS 32

extern char **environ;

/* Splits the command into words; a word in double quotes may hold spaces (no backslash escapes). */
static int split(char *s, char **words)
{
    int n = 0;
    while (*s && n < MAXARGS) {
        while (*s == ' ' || *s == '\t') s++;
        if (!*s) break;
        if (*s == '"') {
            words[n++] = ++s;
            while (*s && *s != '"') s++;
        } else {
            words[n++] = s;
            while (*s && *s != ' ' && *s != '\t') s++;
        }
        if (*s) *s++ = '\0';
    }
    return n;
}

static void slashes(char *p) { for (; *p; p++) if (*p == '\\') *p = '/'; }

/* Runs argv in dir (NULL: here) and waits.  0 when jlha wrote to stdout and not to stderr. */
static int run(char **argv, const char *dir, char *buffer, int size)
{
    int out[2], status, n, i, got = 0, used = 0;
    long errlen;
    char chunk[512];
    FILE *err = tmpfile();
    pid_t pid;
    char **env;
    /* jlha (Java) reads its arguments in the locale's encoding: the paths come as UTF-8. */
    for (n = 0; environ[n]; n++) ;
    if (!err || !(env = malloc((n + 2) * sizeof *env))) { if (err) fclose(err); return 1; }
    for (n = i = 0; environ[i]; i++) if (strncmp(environ[i], "LC_ALL=", 7) != 0) env[n++] = environ[i];
    env[n++] = "LC_ALL=C.UTF-8"; env[n] = NULL;
    if (pipe(out) != 0) { free(env); fclose(err); return 1; }
    if ((pid = fork()) < 0) { close(out[0]); close(out[1]); free(env); fclose(err); return 1; }
    if (pid == 0) {
        dup2(out[1], 1); dup2(fileno(err), 2); close(out[0]); close(out[1]);
        if (dir && chdir(dir) != 0) _exit(126);
        execvpe(argv[0], argv, env);
        _exit(127);
    }
    free(env);
    close(out[1]);
    while ((n = read(out[0], chunk, sizeof chunk)) > 0) {
        got += n;
        if (buffer && used < size - 1) {
            if (n > size - 1 - used) n = size - 1 - used;
            memcpy(buffer + used, chunk, n);
            used += n;
        }
    }
    close(out[0]);
    if (waitpid(pid, &status, 0) != pid) status = -1;
    fseek(err, 0, SEEK_END);
    errlen = ftell(err);
    if (errlen > 0 && buffer && used < size - 1) {   /* the error text follows the output */
        fseek(err, 0, SEEK_SET);
        used += fread(buffer + used, 1, size - 1 - used, err);
    }
    fclose(err);
    /* Mono copies the buffer back into the caller's string and fails on a cut UTF-8 character: ASCII only. */
    for (i = 0; i < used; i++) if ((unsigned char)buffer[i] >= 0x80) buffer[i] = '?';
    if (buffer && size > 0) buffer[used] = '\0';
    return (WIFEXITED(status) && WEXITSTATUS(status) == 0 && errlen == 0 && got > 0) ? 0 : 1;
}

int Unlha(int hwnd, char *command, char *buffer, int size)
{
    char *copy, *words[MAXARGS], *cmd = NULL, *arc = NULL, *files[MAXARGS], *dir = NULL;
    char *argv[MAXARGS + 4], opts[8192], absarc[8192], bak[8200], *dot;
    int n, i, nfiles = 0, ret = 1, argc = 0, had;
    (void)hwnd;
    if (buffer && size > 0) buffer[0] = '\0';
    if (!command || !(copy = strdup(command))) return 1;
    n = split(copy, words);
    for (i = 0; i < n; i++) {
        if (words[i][0] == '-' && words[i][1]) continue;           /* switches such as -c: nothing to do */
        if (!cmd) { cmd = words[i]; continue; }
        slashes(words[i]);
        if (!arc) arc = words[i];
        else if (words[i][0] && words[i][strlen(words[i]) - 1] == '/') dir = words[i];
        else files[nfiles++] = words[i];
    }
    if (!cmd || !arc || strlen(cmd) != 1) goto done;

    if (*cmd == 'a' || *cmd == 'A') {
        /* jlha stores the path it is given, so each file is added from its own folder by name. */
        if (nfiles == 0) goto done;
        if (arc[0] == '/') snprintf(absarc, sizeof absarc, "%s", arc);
        else if (!getcwd(opts, sizeof opts)) goto done;
        else snprintf(absarc, sizeof absarc, "%s/%s", opts, arc);
        snprintf(bak, sizeof bak, "%s", absarc);
        if ((dot = strrchr(bak, '.')) && !strchr(dot, '/')) *dot = '\0';
        strcat(bak, ".bak");
        for (i = 0; i < nfiles; i++) {
            char *name = strrchr(files[i], '/'), *fdir = NULL;
            if (name) { *name++ = '\0'; fdir = files[i][0] ? files[i] : "/"; } else name = files[i];
            argv[0] = "jlha"; argv[1] = "a"; argv[2] = absarc; argv[3] = name; argv[4] = NULL;
            had = access(absarc, F_OK) == 0;
            ret = run(argv, fdir, buffer, size);
            if (had && ret == 0) unlink(bak);          /* on failure it may be the only good copy */
            if (ret != 0) goto done;
        }
    } else if (*cmd == 'e' || *cmd == 'E') {
        /* x with f (overwrite) and i (ignore stored paths) into w=<dir>; *.* or * means every member. */
        if (dir) snprintf(opts, sizeof opts, "xfiw=%s", dir); else strcpy(opts, "xfi");
        argv[argc++] = "jlha"; argv[argc++] = opts; argv[argc++] = arc;
        for (i = 0; i < nfiles; i++)
            if (strcmp(files[i], "*.*") != 0 && strcmp(files[i], "*") != 0) argv[argc++] = files[i];
        argv[argc] = NULL;
        ret = run(argv, NULL, buffer, size);
    }
done:
    free(copy);
    return ret;
}
