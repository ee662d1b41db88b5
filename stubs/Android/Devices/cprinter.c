/* Stand-in for the register's native printer library, cprinter.so: the JNI entry points of android.pt.Cprinter that
   the app calls through P/Invoke (Droid/OtherPrinter.cs). What it prints is appended to the paper log
   <DEVICE_PAPER_DIR, else "paper" in the temp folder>/cprinter.txt, like the other printers (Devices/PaperLog.cs).
   Each call returns 0 on success and -1 on failure (the printer not open, the paper not writable). */
#include <stdio.h>
#include <stdlib.h>
#include <sys/stat.h>

typedef void *jobject;
typedef jobject jclass;
typedef jobject jstring;
typedef unsigned char jboolean;
typedef const struct JNINativeInterface *JNIEnv;

/* The two entries of the JNI function table this library calls, at their JNI indexes (169, 170). */
struct JNINativeInterface {
	void *before [169];
	const char *(*GetStringUTFChars) (JNIEnv *env, jstring string, jboolean *isCopy);
	void (*ReleaseStringUTFChars) (JNIEnv *env, jstring string, const char *utf);
};

static FILE *paper;

int Java_android_pt_Cprinter_openPrinter (void)
{
	char dir [4096], path [4200];
	const char *env = getenv ("DEVICE_PAPER_DIR");
	const char *tmp = getenv ("TMPDIR");

	if (paper)
		return 0;
	if (env && *env)
		snprintf (dir, sizeof dir, "%s", env);
	else
		snprintf (dir, sizeof dir, "%s/paper", tmp && *tmp ? tmp : "/tmp");
	mkdir (dir, 0777);
	snprintf (path, sizeof path, "%s/cprinter.txt", dir);
	paper = fopen (path, "a");
	return paper ? 0 : -1;
}

int Java_android_pt_Cprinter_printString (JNIEnv *env, jclass clazz, jstring s)
{
	const char *text;

	if (!paper)
		return -1;
	text = (*env)->GetStringUTFChars (env, s, NULL);
	fputs (text, paper);
	(*env)->ReleaseStringUTFChars (env, s, text);
	return fflush (paper) == 0 ? 0 : -1;
}

int Java_android_pt_Cprinter_printLF (void)
{
	if (!paper)
		return -1;
	fputc ('\n', paper);
	return fflush (paper) == 0 ? 0 : -1;
}

int Java_android_pt_Cprinter_closePrinter (void)
{
	int result;

	if (!paper)
		return -1;
	result = fclose (paper);
	paper = NULL;
	return result == 0 ? 0 : -1;
}
