/* Stand-in for Windows' user32.dll: a message queue for each thread and no windows, holding only
 * the functions that ExeCOMServer calls. */
#include <pthread.h>
#include <stdint.h>
#include <stdlib.h>
#include <sys/syscall.h>
#include <unistd.h>

typedef struct {
    void *hwnd;
    uint32_t message;
    uintptr_t wParam;
    intptr_t lParam;
    uint32_t time;
    int32_t x, y;
} MSG;

#define WM_QUIT 0x0012u

struct message { MSG msg; struct message *next; };
struct queue { uint32_t thread_id; struct message *head, *tail; pthread_cond_t posted; struct queue *next; };

static struct queue *queues;
static pthread_mutex_t queue_lock = PTHREAD_MUTEX_INITIALIZER;

/* Called with queue_lock held. */
static struct queue *queue_of(uint32_t thread_id)
{
    for (struct queue *q = queues; q; q = q->next)
        if (q->thread_id == thread_id) return q;
    struct queue *q = calloc(1, sizeof *q);
    if (!q) return NULL;
    q->thread_id = thread_id;
    pthread_cond_init(&q->posted, NULL);
    q->next = queues;
    queues = q;
    return q;
}

/* Blocks until a message is posted to the calling thread; 0 for WM_QUIT. */
int GetMessage(MSG *msg, void *hwnd, uint32_t filter_min, uint32_t filter_max)
{
    (void)hwnd; (void)filter_min; (void)filter_max;
    pthread_mutex_lock(&queue_lock);
    struct queue *q = queue_of((uint32_t)syscall(SYS_gettid));
    if (!q) { pthread_mutex_unlock(&queue_lock); return -1; }
    while (!q->head) pthread_cond_wait(&q->posted, &queue_lock);
    struct message *m = q->head;
    q->head = m->next;
    if (!q->head) q->tail = NULL;
    pthread_mutex_unlock(&queue_lock);
    *msg = m->msg;
    free(m);
    return msg->message == WM_QUIT ? 0 : 1;
}

int PostThreadMessage(uint32_t thread_id, uint32_t message, uintptr_t wParam, intptr_t lParam)
{
    if (thread_id == 0) return 0;
    struct message *m = calloc(1, sizeof *m);
    if (!m) return 0;
    m->msg.message = message;
    m->msg.wParam = wParam;
    m->msg.lParam = lParam;
    pthread_mutex_lock(&queue_lock);
    struct queue *q = queue_of(thread_id);
    if (!q) { pthread_mutex_unlock(&queue_lock); free(m); return 0; }
    if (q->tail) q->tail->next = m; else q->head = m;
    q->tail = m;
    pthread_cond_signal(&q->posted);
    pthread_mutex_unlock(&queue_lock);
    return 1;
}

/* There are no windows: nothing to translate or dispatch to. */
int TranslateMessage(const MSG *msg) { (void)msg; return 0; }
intptr_t DispatchMessage(const MSG *msg) { (void)msg; return 0; }
