/*
 * flpci_mul.c - a plain stand-in for the FL-PCI board and its driver DLL "flpci_mul".
 *
 * The board and its Windows driver are a device that is not part of this project and not
 * present here. This library exports the driver's functions under their plain names, with the
 * same structures and return codes, so that the project's code (the VB sample through Mono's
 * dllmap, the LanriTia library through DllImport) runs without the device.
 *
 * Nothing goes on a wire. Boards 1 and 2 of one process are nodes of one simulated FL-net:
 * one common-memory image (area 1: 512 words, area 2: 8192 words) in which each node writes
 * only its own areas, and message delivery between boards by node number, with the standard
 * requests (block read/write, network parameters, run/stop, log, loopback) answered at once.
 * All state is behind one mutex.
 *
 * Build, from the repository root:
 *   gcc -shared -fPIC -pthread -O2 -Wall -o stubs/libflpci_mul.so stubs/flpci_mul.c
 */
#include <errno.h>
#include <pthread.h>
#include <stddef.h>
#include <stdint.h>
#include <string.h>
#include <time.h>

/* ---- return codes ---- */
enum {
    FL_OK = 0, FL_PARAM = 2, FL_NOT_JOINED = 3, FL_NO_DATA = 4, FL_NODE_ABSENT = 5,
    FL_BUFFER_FULL = 6, FL_TIMEOUT = 8, FL_ERROR = 9, FL_NOT_OPEN = 14
};

/* ---- structures shared with the callers (natural alignment) ---- */
typedef struct {
    int32_t ip_adr;                 /* four octets in network order; node = last octet */
    int16_t dev_no, cmn1_adr, cmn1_size, cmn2_adr, cmn2_size;
    uint8_t tw, mft;
    char vender[11], maker[11], node_name[11];
} InitInfo;

typedef struct { int16_t common1_buf[512]; int16_t common2_buf[8192]; } CmnStruct;
typedef struct { uint8_t node_cnt; uint8_t node_no[]; } SankaReqTable;
typedef struct { uint16_t err_code, length; char err_msg[128]; } ErrInfo;

typedef struct {
    uint8_t sanka;
    uint16_t uls, cmn1_addr, cmn1_size, cmn2_addr, cmn2_size, rct;
    uint8_t tw, mft, link_status, my_status;
    char vender[11], maker[11], node[11];
} NodeInfo;

typedef struct { uint32_t log[128]; } LogInfo;
typedef struct { uint8_t msg_buf[1024]; } MsgData;
typedef struct { uint16_t uls[254]; uint8_t lks[254]; } UlsLks;  /* index i is node i+1 */

typedef struct {
    uint8_t msg_node, msg_result;
    int32_t msg_tcd;
    int16_t msg_bc;                 /* byte count of msg_buf */
    int32_t msg_adr;                /* virtual address */
    int16_t msg_lng;                /* virtual size */
} MessageInfo;

typedef struct { uint16_t rct, rcm, rcm_max, rcm_min; uint8_t link_status; } NetInfo;

_Static_assert(sizeof(InitInfo) == 52, "InitInfo");
_Static_assert(offsetof(InitInfo, dev_no) == 4 && offsetof(InitInfo, tw) == 14 &&
               offsetof(InitInfo, vender) == 16 && offsetof(InitInfo, maker) == 27 &&
               offsetof(InitInfo, node_name) == 38, "InitInfo offsets");
_Static_assert(sizeof(CmnStruct) == 17408, "CmnStruct");
_Static_assert(sizeof(ErrInfo) == 132, "ErrInfo");
_Static_assert(sizeof(NodeInfo) == 52, "NodeInfo");
_Static_assert(offsetof(NodeInfo, uls) == 2 && offsetof(NodeInfo, rct) == 12 &&
               offsetof(NodeInfo, tw) == 14 && offsetof(NodeInfo, link_status) == 16 &&
               offsetof(NodeInfo, my_status) == 17 && offsetof(NodeInfo, vender) == 18 &&
               offsetof(NodeInfo, maker) == 29 && offsetof(NodeInfo, node) == 40, "NodeInfo offsets");
_Static_assert(sizeof(LogInfo) == 512, "LogInfo");
_Static_assert(sizeof(MsgData) == 1024, "MsgData");
_Static_assert(sizeof(UlsLks) == 762 && offsetof(UlsLks, lks) == 508, "UlsLks");
_Static_assert(sizeof(MessageInfo) == 20, "MessageInfo");
_Static_assert(offsetof(MessageInfo, msg_tcd) == 4 && offsetof(MessageInfo, msg_bc) == 8 &&
               offsetof(MessageInfo, msg_adr) == 12 && offsetof(MessageInfo, msg_lng) == 16,
               "MessageInfo offsets");
_Static_assert(sizeof(NetInfo) == 10 && offsetof(NetInfo, link_status) == 8, "NetInfo");

/* ---- the simulated network ---- */
#define QUEUE_DEPTH 64
#define VMEM_BYTES  65536
#define LINK_STATUS 0x61
#define MY_STATUS   0x02
#define ULS_RUN     0x8000

typedef struct { MessageInfo info; uint8_t data[1024]; int broadcast; } Msg;
typedef struct { uint8_t node; int32_t tcd; } Sent;

typedef struct {
    int open, joined;
    uint8_t node, tw, mft, link_status, my_status;
    int16_t adr[3], size[3];                /* own areas, indexed by comn 1 and 2 */
    char vender[11], maker[11], name[11];
    uint16_t uls, rcm_max, rcm_min;
    int speed;
    uint32_t log[128];
    uint8_t vmem[VMEM_BYTES];
    Msg rx[QUEUE_DEPTH]; int rx_head, rx_count;       /* received messages */
    Sent done[QUEUE_DEPTH]; int done_head, done_count; /* finished sends */
    uint16_t err_code; char err_msg[128];
} Board;

static Board boards[3];                     /* dev_no 1 and 2; slot 0 unused */
static uint16_t area1[512], area2[8192];
static uint16_t *const image[3] = { NULL, area1, area2 };
static const int area_len[3] = { 0, 512, 8192 };

static pthread_mutex_t mtx = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t arrived;              /* signalled on delivery, join and close */
static pthread_once_t once = PTHREAD_ONCE_INIT;

static void init_once(void)
{
    pthread_condattr_t a;
    pthread_condattr_init(&a);
    pthread_condattr_setclock(&a, CLOCK_MONOTONIC);
    pthread_cond_init(&arrived, &a);
    pthread_condattr_destroy(&a);
    boards[1].speed = boards[2].speed = 2;  /* auto negotiation */
}

/* Takes the mutex and returns board dev, or NULL with *rc = 2 (no such board),
 * 14 (not open) or, when need_join, 3 (not joined). Every path ends with leave(). */
static Board *enter(short dev, int need_join, short *rc)
{
    pthread_once(&once, init_once);
    pthread_mutex_lock(&mtx);
    Board *b = (dev == 1 || dev == 2) ? &boards[dev] : NULL;
    *rc = !b ? FL_PARAM : !b->open ? FL_NOT_OPEN : (need_join && !b->joined) ? FL_NOT_JOINED : FL_OK;
    return *rc ? NULL : b;
}

static short leave(short rc)
{
    pthread_mutex_unlock(&mtx);
    return rc;
}

static Board *by_node(int node)
{
    for (int d = 1; d <= 2; d++)
        if (boards[d].joined && boards[d].node == node)
            return &boards[d];
    return NULL;
}

static uint16_t rcm_now(void) { return (uint16_t)(2 * (boards[1].joined + boards[2].joined)); }
static uint16_t rct_now(void) { return (uint16_t)((rcm_now() * 6 + 4) / 5); }

/* After a join or a leave: every joined board widens its rcm_max/rcm_min. */
static void track_rcm(void)
{
    uint16_t rcm = rcm_now();
    for (int d = 1; d <= 2; d++) {
        Board *b = &boards[d];
        if (!b->joined) continue;
        if (rcm > b->rcm_max) b->rcm_max = rcm;
        if (rcm < b->rcm_min) b->rcm_min = rcm;
    }
}

static void copy_name(char dst[11], const char src[11])
{
    memset(dst, 0, 11);
    memcpy(dst, src, strnlen(src, 10));
}

static void put16(uint8_t *p, uint16_t v) { p[0] = (uint8_t)v; p[1] = (uint8_t)(v >> 8); }

static int is_request(int32_t tcd)
{
    return (tcd >= 0xFDEB && tcd <= 0xFDF3) || (tcd >= 0xFDF5 && tcd <= 0xFDF7);
}

static void push_rx(Board *b, const Msg *m)
{
    b->rx[(b->rx_head + b->rx_count++) % QUEUE_DEPTH] = *m;
}

/* Node t answers the request (in, data) with its response in *m. */
static void answer(Board *t, const MessageInfo *in, const uint8_t *data, Msg *m)
{
    int32_t tcd = in->msg_tcd;
    int64_t unit = (tcd == 0xFDED || tcd == 0xFDEE) ? 2 : 1;   /* word or byte blocks */
    int64_t off = (int64_t)in->msg_adr * unit, len;

    memset(m, 0, sizeof *m);
    m->info.msg_node = t->node;
    m->info.msg_tcd = tcd + 0xC8;
    m->info.msg_adr = in->msg_adr;
    m->info.msg_lng = in->msg_lng;

    switch (tcd) {
    case 0xFDEB: case 0xFDED:               /* block read */
        len = (int64_t)in->msg_lng * unit;
        if (off < 0 || len < 0 || len > 1024 || off + len > VMEM_BYTES) { m->info.msg_result = 1; break; }
        memcpy(m->data, t->vmem + off, (size_t)len);
        m->info.msg_bc = (int16_t)len;
        break;
    case 0xFDEC: case 0xFDEE:               /* block write */
        len = in->msg_bc;
        if (off < 0 || off + len > VMEM_BYTES) { m->info.msg_result = 1; break; }
        memcpy(t->vmem + off, data, (size_t)len);
        break;
    case 0xFDEF: {                          /* network parameter read */
        uint8_t *p = m->data;
        memcpy(p, t->name, strnlen(t->name, 10));
        memcpy(p + 10, t->vender, strnlen(t->vender, 10));
        memcpy(p + 20, t->maker, strnlen(t->maker, 10));
        put16(p + 30, (uint16_t)t->adr[1]); put16(p + 32, (uint16_t)t->size[1]);
        put16(p + 34, (uint16_t)t->adr[2]); put16(p + 36, (uint16_t)t->size[2]);
        p[39] = t->tw; p[41] = t->mft; p[43] = t->link_status; p[45] = 0x80;
        put16(p + 46, t->uls); put16(p + 48, rct_now()); put16(p + 50, rcm_now());
        put16(p + 52, t->rcm_max); put16(p + 54, t->rcm_min);
        m->info.msg_bc = 56;
        break;
    }
    case 0xFDF1: t->uls &= (uint16_t)~ULS_RUN; break;   /* stop */
    case 0xFDF2: t->uls |= ULS_RUN; break;              /* run */
    case 0xFDF5:                                        /* log read */
        for (int i = 0; i < 128; i++)
            for (int k = 0; k < 4; k++)
                m->data[4 * i + k] = (uint8_t)(t->log[i] >> (8 * k));
        m->info.msg_bc = 512;
        break;
    case 0xFDF6: memset(t->log, 0, sizeof t->log); break; /* log clear */
    case 0xFDF7:                                          /* loopback */
        memcpy(m->data, data, (size_t)in->msg_bc);
        m->info.msg_bc = in->msg_bc;
        break;
    default: break;                         /* 0xFDF0 parameter write, 0xFDF3 profile read */
    }
}

/* ---- device ---- */

short DeviceOpen(short dev_no)
{
    short rc;
    enter(dev_no, 0, &rc);
    if (rc == FL_NOT_OPEN) { boards[dev_no].open = 1; rc = FL_OK; }
    return leave(rc);
}

short DeviceClose(short dev_no, short reset_f)
{
    short rc;
    Board *b = enter(dev_no, 0, &rc);
    if (!b) return leave(rc);
    b->open = b->joined = 0;
    b->rx_count = b->done_count = 0;
    track_rcm();
    if (reset_f) {
        memset(b->log, 0, sizeof b->log);
        memset(b->vmem, 0, sizeof b->vmem);
        b->uls = 0;
    }
    pthread_cond_broadcast(&arrived);
    return leave(FL_OK);
}

static int bad_area(int16_t adr, int16_t size, int len)
{
    return adr < 0 || size < 0 || adr + size > len;
}

short FL_Initialize(InitInfo *p)
{
    short rc;
    Board *b = enter(p ? p->dev_no : 0, 0, &rc);
    if (!b) return leave(rc);
    uint8_t oct[4];
    memcpy(oct, &p->ip_adr, 4);             /* network order: the last octet is the last byte */
    uint8_t node = oct[3];
    if (node == 0 || node == 255 || p->tw == 0 || p->mft > 50 ||
        bad_area(p->cmn1_adr, p->cmn1_size, 512) || bad_area(p->cmn2_adr, p->cmn2_size, 8192))
        return leave(FL_PARAM);
    Board *other = by_node(node);
    if (other && other != b) {
        static const char text[] = "node number already in use";
        b->err_code = 1;
        memset(b->err_msg, 0, sizeof b->err_msg);
        memcpy(b->err_msg, text, sizeof text - 1);
        return leave(FL_ERROR);
    }
    b->node = node;
    b->adr[1] = p->cmn1_adr; b->size[1] = p->cmn1_size;
    b->adr[2] = p->cmn2_adr; b->size[2] = p->cmn2_size;
    b->tw = p->tw; b->mft = p->mft;
    copy_name(b->vender, p->vender);
    copy_name(b->maker, p->maker);
    copy_name(b->name, p->node_name);
    b->link_status = LINK_STATUS;
    b->my_status = MY_STATUS;
    b->joined = 1;
    b->log[74]++;
    b->rcm_max = b->rcm_min = rcm_now();
    track_rcm();
    pthread_cond_broadcast(&arrived);
    return leave(FL_OK);
}

short Dll_Version(void) { return 0x0100; }

short Firmware_Version(short *version, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 0, &rc);
    if (!b) return leave(rc);
    if (!version) return leave(FL_PARAM);
    *version = 0x1E01;                      /* model 30 in the high byte, version 1 in the low */
    return leave(FL_OK);
}

short Set_Speed(int speed, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 0, &rc);
    if (!b) return leave(rc);
    if (speed < 0 || speed > 2) return leave(FL_PARAM);
    b->speed = speed;
    return leave(FL_OK);
}

short Get_Speed(int *speed, int *duplex, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 0, &rc);
    if (!b) return leave(rc);
    if (!speed || !duplex) return leave(FL_PARAM);
    *speed = b->speed == 0 ? 0 : 1;         /* auto negotiates 100 Mbps full duplex */
    *duplex = b->speed == 2 ? 1 : 0;
    return leave(FL_OK);
}

/* Not 14 on a closed board: the last recorded error stays readable. */
short GetErrInfo(ErrInfo *e, short dev_no)
{
    if (!e || (dev_no != 1 && dev_no != 2)) return FL_PARAM;
    pthread_once(&once, init_once);
    pthread_mutex_lock(&mtx);
    Board *b = &boards[dev_no];
    e->err_code = b->err_code;
    e->length = (uint16_t)strnlen(b->err_msg, sizeof b->err_msg);
    memcpy(e->err_msg, b->err_msg, sizeof e->err_msg);
    return leave(FL_OK);
}

short GetLogInfo(LogInfo *log, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 0, &rc);
    if (!b) return leave(rc);
    if (!log) return leave(FL_PARAM);
    memcpy(log->log, b->log, sizeof b->log);
    return leave(FL_OK);
}

/* ---- node and network information ---- */

short SetUplStatus(short uplstatus, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 0, &rc);
    if (!b) return leave(rc);
    b->uls = (uint16_t)uplstatus;
    return leave(FL_OK);
}

short GetNodeInfo(short node, NodeInfo *ni, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 0, &rc);
    if (!b) return leave(rc);
    if (!ni || node < 1 || node > 254) return leave(FL_PARAM);
    memset(ni, 0, sizeof *ni);
    Board *t = by_node(node);
    if (t) {
        ni->sanka = 1;
        ni->uls = t->uls;
        ni->cmn1_addr = (uint16_t)t->adr[1]; ni->cmn1_size = (uint16_t)t->size[1];
        ni->cmn2_addr = (uint16_t)t->adr[2]; ni->cmn2_size = (uint16_t)t->size[2];
        ni->rct = rct_now();
        ni->tw = t->tw; ni->mft = t->mft;
        ni->link_status = t->link_status; ni->my_status = t->my_status;
        memcpy(ni->vender, t->vender, 11);
        memcpy(ni->maker, t->maker, 11);
        memcpy(ni->node, t->name, 11);
    }
    return leave(FL_OK);
}

short GetRingInfo(SankaReqTable *tbl, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 1, &rc);
    if (!b) return leave(rc);
    if (!tbl) return leave(FL_PARAM);
    uint8_t n = 0;
    for (int node = 1; node <= 254; node++)     /* writes only 1 + node_cnt bytes */
        if (node != b->node && by_node(node))
            tbl->node_no[n++] = (uint8_t)node;
    tbl->node_cnt = n;
    return leave(FL_OK);
}

short GetNetInfo(NetInfo *net, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 1, &rc);
    if (!b) return leave(rc);
    if (!net) return leave(FL_PARAM);
    net->rct = rct_now();
    net->rcm = rcm_now();
    net->rcm_max = b->rcm_max;
    net->rcm_min = b->rcm_min;
    net->link_status = b->link_status;
    return leave(FL_OK);
}

short ReadUls_All(UlsLks *u, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 1, &rc);
    if (!b) return leave(rc);
    if (!u) return leave(FL_PARAM);
    memset(u, 0, sizeof *u);
    for (int d = 1; d <= 2; d++)
        if (boards[d].joined) {
            u->uls[boards[d].node - 1] = boards[d].uls;
            u->lks[boards[d].node - 1] = boards[d].link_status;
        }
    return leave(FL_OK);
}

/* ---- cyclic data (common memory) ---- */

static int16_t *buf_area(CmnStruct *buf, int comn)
{
    return comn == 1 ? buf->common1_buf : buf->common2_buf;
}

short WriteCyclic_ALL(CmnStruct *buf, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 1, &rc);
    if (!b) return leave(rc);
    if (!buf) return leave(FL_PARAM);
    for (int c = 1; c <= 2; c++)
        memcpy(image[c] + b->adr[c], buf_area(buf, c) + b->adr[c], (size_t)b->size[c] * 2);
    return leave(FL_OK);
}

short WriteCyclic_Rel(short comn, short rel_adr, short size, CmnStruct *buf, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 1, &rc);
    if (!b) return leave(rc);
    if (!buf || (comn != 1 && comn != 2) || bad_area(rel_adr, size, b->size[comn]))
        return leave(FL_PARAM);
    memcpy(image[comn] + b->adr[comn] + rel_adr, buf_area(buf, comn), (size_t)size * 2);
    return leave(FL_OK);
}

short ReadCyclic_Abs(short comn, short abs_adr, short size, CmnStruct *buf, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 1, &rc);
    if (!b) return leave(rc);
    if (!buf || (comn != 1 && comn != 2) || bad_area(abs_adr, size, area_len[comn]))
        return leave(FL_PARAM);
    memcpy(buf_area(buf, comn), image[comn] + abs_adr, (size_t)size * 2);
    return leave(FL_OK);
}

short ReadCyclic_Rel(short node, short comn, short rel_adr, short size, CmnStruct *buf, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 1, &rc);
    if (!b) return leave(rc);
    if (!buf || node < 1 || node > 254 || (comn != 1 && comn != 2)) return leave(FL_PARAM);
    Board *t = by_node(node);
    if (!t) return leave(FL_NODE_ABSENT);
    if (bad_area(rel_adr, size, t->size[comn])) return leave(FL_PARAM);
    memcpy(buf_area(buf, comn), image[comn] + t->adr[comn] + rel_adr, (size_t)size * 2);
    return leave(FL_OK);
}

short ReadCyclic_ALL(short node, CmnStruct *buf, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 1, &rc);
    if (!b) return leave(rc);
    if (!buf || node < 1 || node > 254) return leave(FL_PARAM);
    Board *t = by_node(node);
    if (!t) return leave(FL_NODE_ABSENT);
    for (int c = 1; c <= 2; c++)
        memcpy(buf_area(buf, c) + t->adr[c], image[c] + t->adr[c], (size_t)t->size[c] * 2);
    return leave(FL_OK);
}

/* ---- messages ---- */

short WriteMessage(MessageInfo *mi, MsgData *md, short wait_flg, short dev_no)
{
    short rc;
    (void)wait_flg;                         /* delivery is immediate */
    Board *b = enter(dev_no, 1, &rc);
    if (!b) return leave(rc);
    if (!mi || !md || mi->msg_bc < 0 || mi->msg_bc > 1024) return leave(FL_PARAM);
    int broadcast = mi->msg_node == 255, req = is_request(mi->msg_tcd);
    if (!broadcast && !by_node(mi->msg_node)) return leave(FL_NODE_ABSENT);

    /* Targets: node 255 is every other joined node. A request is answered into the
     * sender's queue, anything else goes to the target's queue. Check room first. */
    Board *to[2];
    int n = 0, need[3] = { 0, 0, 0 };
    for (int d = 1; d <= 2; d++) {
        Board *t = &boards[d];
        if (t->joined && (broadcast ? t != b : t->node == mi->msg_node)) {
            to[n++] = t;
            need[req ? b - boards : d]++;
        }
    }
    for (int d = 1; d <= 2; d++)
        if (boards[d].rx_count + need[d] > QUEUE_DEPTH) return leave(FL_BUFFER_FULL);

    b->log[0]++;
    b->log[broadcast ? 15 : 14]++;
    Msg m;
    for (int i = 0; i < n; i++) {
        if (req) {
            answer(to[i], mi, md->msg_buf, &m);
            m.broadcast = 0;
            push_rx(b, &m);
        } else {
            m.info = *mi;
            m.info.msg_node = b->node;
            memcpy(m.data, md->msg_buf, (size_t)mi->msg_bc);
            m.broadcast = broadcast;
            push_rx(to[i], &m);
        }
    }
    if (b->done_count == QUEUE_DEPTH) {     /* keep the newest 64 finished sends */
        b->done_head = (b->done_head + 1) % QUEUE_DEPTH;
        b->done_count--;
    }
    Sent *s = &b->done[(b->done_head + b->done_count++) % QUEUE_DEPTH];
    s->node = mi->msg_node;
    s->tcd = mi->msg_tcd;
    pthread_cond_broadcast(&arrived);
    return leave(FL_OK);
}

short CheckMessageEnd(short *node, short *tcd, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 1, &rc);
    if (!b) return leave(rc);
    if (!node || !tcd) return leave(FL_PARAM);
    if (!b->done_count) return leave(FL_NO_DATA);
    Sent *s = &b->done[b->done_head];
    *node = s->node;
    *tcd = (short)s->tcd;
    b->done_head = (b->done_head + 1) % QUEUE_DEPTH;
    b->done_count--;
    return leave(FL_OK);
}

short ReadMessage(MessageInfo *mi, MsgData *md, short wait_flg, short dev_no)
{
    short rc;
    Board *b = enter(dev_no, 1, &rc);
    if (!b) return leave(rc);
    if (!mi || !md) return leave(FL_PARAM);
    if (!b->rx_count && wait_flg) {         /* wait up to 1 s for a message */
        struct timespec until;
        clock_gettime(CLOCK_MONOTONIC, &until);
        until.tv_sec += 1;
        while (b->open && b->joined && !b->rx_count)
            if (pthread_cond_timedwait(&arrived, &mtx, &until) == ETIMEDOUT) break;
        if (!b->open) return leave(FL_NOT_OPEN);
        if (!b->joined) return leave(FL_NOT_JOINED);
        if (!b->rx_count) return leave(FL_TIMEOUT);
    }
    if (!b->rx_count) return leave(FL_NO_DATA);
    Msg *m = &b->rx[b->rx_head];
    *mi = m->info;
    memcpy(md->msg_buf, m->data, (size_t)m->info.msg_bc);
    b->log[6]++;
    b->log[m->broadcast ? 21 : 20]++;
    b->rx_head = (b->rx_head + 1) % QUEUE_DEPTH;
    b->rx_count--;
    return leave(FL_OK);
}
