/* Stand-in for the maker's native library TGF_PCCMixopt.dll, written from the program's calls; not the maker's code.
 *
 * Callers: 001_CompassGradation/src/Analysis.vb (AggGrdOpt, AggDiagram,
 * SimpAggBlend) and 002_CompassOptimization/src/VirtualBatching.vb
 * (PCCUltShrinkPrd, VBStrengthNoData, TGF_PCCMIXOPT_MOD_mp_VBSTRENGTHWITHDATA).
 * The computations follow general, published engineering relations, coded
 * here independently:
 *   - aggregate packing: modified Toufar binary model (Toufar/Klose/Born,
 *     as modified by Goltermann et al.), a Dewar-style binary voids-ratio
 *     diagram (own simplified formulation), and de Larrard's Compressible
 *     Packing Model (virtual packing + compaction index K);
 *   - strength: Abrams-type law fitted by us to the ACI 211.1 w/c-strength
 *     table, efficiency factors for SCMs, CEB-FIP style strength-age
 *     function, ACI 318 style sqrt(f'c) relations for flexure / splitting;
 *   - ultimate drying shrinkage: Bazant-Baweja (B3) form in water content and
 *     strength, with ACI 209 style air and fines-content corrections.
 * All functions return 1 on success; on bad input they return another value
 * and fill the FortranEvent (Description, Source, Number, Type).
 *
 * Build: gcc -shared -fPIC -O2 -o libTGF_PCCMixopt.so TGF_PCCMixopt.c -lm
 */
#include <math.h>
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#if defined(_WIN32)
#define TGF_EXPORT __declspec(dllexport)
#define TGF_CALL __stdcall
#else
#define TGF_EXPORT __attribute__((visibility("default")))
#define TGF_CALL
#endif

/* ------------------------------------------------------------------------ */
/* Structures as marshalled by the VB callers                               */
/* ------------------------------------------------------------------------ */

#define TGF_MAX_SIEVES 30

/* Analysis.vb AggregatePile: 8 x 4 bytes + float[30] = 152 bytes. */
typedef struct {
    int32_t AggType;          /* 1 coarse, 2 intermediate, 3 fine */
    int32_t AggShape;         /* 1 round, 2 angular, 3 combination, 4 unknown */
    float SpecificGravity;
    float LooseUnitWeight;    /* kg/m3 */
    float RoddedUnitWeight;   /* kg/m3 */
    float MeanSize;           /* OUT: characteristic size, mm */
    float VoidsRatio;         /* pile's own */
    float PackingDensity;     /* pile's own, 0..1 */
    float Gradation[TGF_MAX_SIEVES]; /* % retained per sieve index */
} AggregatePile;

/* Application.vb / modFortran.vb FortranEvent: 520 bytes. */
typedef struct {
    char Description[256];
    char Source[256];
    int32_t Number;
    int32_t Type;
} FortranEvent;

/* VirtualBatching.vb VirtualMix: 52 bytes, blittable. */
typedef struct {
    int32_t StrengthType;     /* 1 third-point flexural, 2 centre-point flexural,
                                 3 compressive, 4 indirect tensile */
    int32_t Age;              /* days */
    int32_t CementType;       /* 1 I, 2 IP, 3 IS, 4 II, 5 III, 6 IV, 7 V */
    float Strength;           /* psi */
    float WaterToCement;
    float Cement;
    float Water;
    float FineAggregate;
    float CoarseAggregate;
    float FlyAsh;
    float Slag;
    float SilicaFume;
    float AirContent;         /* % */
} VirtualMix;

typedef char tgf_check_pile[(sizeof(AggregatePile) == 152) ? 1 : -1];
typedef char tgf_check_event[(sizeof(FortranEvent) == 520) ? 1 : -1];
typedef char tgf_check_mix[(sizeof(VirtualMix) == 52) ? 1 : -1];

/* LORDATIX.EventLog.eEventType: 2 is the program's default (Error). */
#define TGF_EVENT_ERROR 2

#define TGF_OK 1
#define TGF_ERR_INPUT 2
#define TGF_ERR_PILE 3
#define TGF_ERR_CALC 4

static void set_event(FortranEvent *ev, int number, const char *source,
                      const char *fmt, ...)
{
    va_list ap;
    if (!ev) return;
    memset(ev, 0, sizeof(*ev));
    snprintf(ev->Source, sizeof(ev->Source), "TGF_PCCMixopt.%s", source);
    va_start(ap, fmt);
    vsnprintf(ev->Description, sizeof(ev->Description), fmt, ap);
    va_end(ap);
    ev->Number = number;
    ev->Type = TGF_EVENT_ERROR;
}

static void clear_event(FortranEvent *ev)
{
    if (ev) memset(ev, 0, sizeof(*ev));
}

/* ------------------------------------------------------------------------ */
/* Aggregate piles: gradation, size classes, characteristic size            */
/* ------------------------------------------------------------------------ */

#define MODEL_TOUFAR 1
#define MODEL_DEWAR 2
#define MODEL_DELARRARD 3

/* Compaction index of the CPM for loose (poured) aggregate; the piles'
 * packing densities come from loose unit weights. */
#define CPM_K 4.1

typedef struct {
    double phi;               /* own packing density */
    double sg;
    double dchar;             /* characteristic size (RRSB d', 36.8 % retained), mm */
    int ncls;                 /* size classes incl. pan */
    double cls_d[TGF_MAX_SIEVES + 1];   /* class size, mm */
    double cls_f[TGF_MAX_SIEVES + 1];   /* mass (= volume) fraction in pile */
    double beta;              /* CPM residual packing density of its classes */
} PileInfo;

typedef struct {
    int npiles;
    int nsieves;
    int model;
    int order[TGF_MAX_SIEVES]; /* positive sieve indices, coarsest first */
    int nord;
    double smallest;           /* smallest positive sieve, mm */
    PileInfo *p;
    /* CPM class table over all piles */
    int ncls;
    int *cls_pile;
    double *cls_d, *cls_f, *cls_beta;
    double *A, *B;             /* interaction coefficients (ncls x ncls) */
    double *y, *gam;           /* work */
} Ctx;

static void ctx_free(Ctx *c)
{
    free(c->p);
    free(c->cls_pile); free(c->cls_d); free(c->cls_f); free(c->cls_beta);
    free(c->A); free(c->B); free(c->y); free(c->gam);
    memset(c, 0, sizeof(*c));
}

/* Sort positive sieve indices descending by size. */
static void build_order(Ctx *c, const float *sizes)
{
    int i, j;
    c->nord = 0;
    c->smallest = 0.0;
    for (i = 0; i < c->nsieves; i++)
        if (sizes[i] > 0.0f) c->order[c->nord++] = i;
    for (i = 1; i < c->nord; i++) {
        int k = c->order[i];
        j = i - 1;
        while (j >= 0 && sizes[c->order[j]] < sizes[k]) {
            c->order[j + 1] = c->order[j];
            j--;
        }
        c->order[j + 1] = k;
    }
    if (c->nord > 0) c->smallest = sizes[c->order[c->nord - 1]];
}

/* Normalised % retained (sum 100 incl. pan) of a gradation over the sieves.
 * ret[k] follows c->order, *pan is the rest.  Returns 0 if empty. */
static int normalise_grad(const Ctx *c, const float *grad, double *ret, double *pan)
{
    double tot = 0.0, zero = 0.0;
    int i, k;
    for (i = 0; i < c->nsieves; i++) {
        if (grad[i] < 0.0f || !isfinite(grad[i])) return 0;
        tot += grad[i];
    }
    for (i = 0; i < c->nsieves; i++) {
        int pos = 0;
        for (k = 0; k < c->nord; k++) if (c->order[k] == i) { pos = 1; break; }
        if (!pos) zero += grad[i];       /* a size-0 entry counts as pan */
    }
    if (tot <= 1e-9) return 0;
    {
        double scale = tot > 100.0 ? 100.0 / tot : 1.0;
        for (k = 0; k < c->nord; k++) ret[k] = grad[c->order[k]] * scale;
        *pan = (tot > 100.0 ? 0.0 : 100.0 - tot) + zero * scale;
    }
    return 1;
}

/* RRSB characteristic size d' where cumulative retained reaches 36.8 %,
 * interpolated linearly in log(size) along the cumulative curve. */
static double char_size(const Ctx *c, const float *sizes, const double *ret, double pan)
{
    const double target = 100.0 * exp(-1.0);
    double cum = 0.0, dprev, cprev = 0.0;
    int k;
    (void)pan;
    if (c->nord == 0) return 0.0;
    dprev = sizes[c->order[0]] * sqrt(2.0);
    for (k = 0; k < c->nord; k++) {
        double d = sizes[c->order[k]];
        cum += ret[k];
        if (cum >= target) {
            double t = (cum - cprev) > 1e-12 ? (target - cprev) / (cum - cprev) : 1.0;
            return exp(log(dprev) + t * (log(d) - log(dprev)));
        }
        dprev = d;
        cprev = cum;
    }
    {   /* in the pan: pan taken to reach 100 % at half the smallest sieve */
        double d = c->smallest * 0.5;
        double t = (100.0 - cprev) > 1e-12 ? (target - cprev) / (100.0 - cprev) : 1.0;
        return exp(log(dprev) + t * (log(d) - log(dprev)));
    }
}

/* Size classes of a gradation: between consecutive sieves (geometric mean of
 * the bounds); top class up to sqrt(2) x top sieve; pan class at half the
 * smallest sieve. */
static int make_classes(const Ctx *c, const float *sizes, const double *ret, double pan,
                        double *cd, double *cf)
{
    int k, n = 0;
    for (k = 0; k < c->nord; k++) {
        double d = sizes[c->order[k]];
        double up = (k == 0) ? d * sqrt(2.0) : (double)sizes[c->order[k - 1]];
        if (ret[k] <= 0.0) continue;
        cd[n] = sqrt(d * up);
        cf[n] = ret[k] / 100.0;
        n++;
    }
    if (pan > 1e-9) {
        cd[n] = c->smallest * 0.5;
        cf[n] = pan / 100.0;
        n++;
    }
    return n;
}

/* ------------------------------------------------------------------------ */
/* De Larrard Compressible Packing Model                                    */
/* ------------------------------------------------------------------------ */

static double cpm_a(double dfine, double dcoarse)   /* loosening */
{
    double r = dfine / dcoarse;
    if (r >= 1.0) return 1.0;
    return sqrt(1.0 - pow(1.0 - r, 1.02));
}

static double cpm_b(double dfine, double dcoarse)   /* wall effect */
{
    double r = dfine / dcoarse;
    if (r >= 1.0) return 1.0;
    return 1.0 - pow(1.0 - r, 1.50);
}

/* Packing of classes (d, y volume fractions summing to 1, beta) at
 * compaction index K.  A/B may be NULL (computed on the fly). */
static double cpm_packing(int n, const double *d, const double *y, const double *beta,
                          const double *A, const double *B, double *gam, double K)
{
    int i, j, it;
    double gmin = 1e30, lo, hi;
    for (i = 0; i < n; i++) {
        double s = 0.0;
        if (y[i] <= 0.0) { gam[i] = 1e30; continue; }
        for (j = 0; j < n; j++) {
            if (j == i || y[j] <= 0.0) continue;
            if (d[j] >= d[i]) {      /* j coarser or equal: wall effect on i */
                double b = B ? B[i * n + j] : cpm_b(d[i], d[j]);
                s += (1.0 - beta[i] + b * beta[i] * (1.0 - 1.0 / beta[j])) * y[j];
            } else {                 /* j finer: loosening of i */
                double a = A ? A[i * n + j] : cpm_a(d[j], d[i]);
                s += (1.0 - a * beta[i] / beta[j]) * y[j];
            }
        }
        gam[i] = beta[i] / (1.0 - s);
        if (gam[i] <= 0.0) gam[i] = 1e30;
        if (gam[i] < gmin) gmin = gam[i];
    }
    if (gmin >= 1e29) return 0.0;
    /* K = sum (y_i/beta_i) / (1/phi - 1/gamma_i), increasing in phi on (0,gmin) */
    lo = 0.0;
    hi = gmin;
    for (it = 0; it < 80; it++) {
        double phi = 0.5 * (lo + hi), k = 0.0;
        for (i = 0; i < n; i++) {
            if (y[i] <= 0.0) continue;
            k += (y[i] / beta[i]) / (1.0 / phi - 1.0 / gam[i]);
        }
        if (k > K) hi = phi; else lo = phi;
    }
    return 0.5 * (lo + hi);
}

/* Residual packing beta of a pile's classes such that the CPM reproduces the
 * pile's own packing density. */
static double cpm_calibrate(const PileInfo *p)
{
    double lo = 0.05, hi = 0.9999, beta[TGF_MAX_SIEVES + 1], gam[TGF_MAX_SIEVES + 1];
    int it, i;
    for (it = 0; it < 60; it++) {
        double b = 0.5 * (lo + hi), phi;
        for (i = 0; i < p->ncls; i++) beta[i] = b;
        phi = cpm_packing(p->ncls, p->cls_d, p->cls_f, beta, NULL, NULL, gam, CPM_K);
        if (phi > p->phi) hi = b; else lo = b;
    }
    return 0.5 * (lo + hi);
}

/* ------------------------------------------------------------------------ */
/* Binary models: Toufar (modified) and Dewar-style                         */
/* ------------------------------------------------------------------------ */

/* rf, rc: solid volume fractions of fine and coarse; phi: packing densities;
 * df <= dc characteristic sizes. */
static double toufar2(double rf, double rc, double phif, double phic, double df, double dc)
{
    double kd, x, ks, v;
    if (rc <= 0.0) return phif;
    if (rf <= 0.0) return phic;
    kd = (dc + df) > 0.0 ? (dc - df) / (dc + df) : 0.0;
    if (kd < 0.0) kd = 0.0;
    x = (rf / rc) * phic / (phif * (1.0 - phic));
    if (x < 0.4753) ks = 0.3881 * x / 0.4753;
    else ks = 1.0 - (1.0 + 4.0 * x) / pow(1.0 + x, 4.0);
    v = rf / phif + rc / phic - rc * (1.0 / phic - 1.0) * kd * ks;
    return v > 1.0 ? 1.0 / v : 0.9999;
}

/* Voids ratio diagram: bulk volume per unit solid volume lies between the
 * ideal envelope max(coarse skeleton, fine matrix) (size ratio -> 0) and the
 * linear sum of bulk volumes (size ratio -> 1); the size ratio sqrt(df/dc)
 * sets the position between them. */
static double dewar2(double rf, double rc, double phif, double phic, double df, double dc)
{
    double x, uc, uf, vskel, vmat, videal, vlin, w, v;
    if (rc <= 0.0) return phif;
    if (rf <= 0.0) return phic;
    x = rf / (rf + rc);
    uc = 1.0 / phic - 1.0;
    uf = 1.0 / phif - 1.0;
    vskel = (1.0 - x) * (1.0 + uc);
    vmat = x * (1.0 + uf) + (1.0 - x);
    videal = vskel > vmat ? vskel : vmat;
    vlin = (1.0 - x) * (1.0 + uc) + x * (1.0 + uf);
    w = (dc > 0.0 && df < dc) ? sqrt(df / dc) : 1.0;
    v = videal + w * (vlin - videal);
    return v > 1.0 ? 1.0 / v : 0.9999;
}

/* ------------------------------------------------------------------------ */
/* Blend evaluation                                                         */
/* ------------------------------------------------------------------------ */

static int ctx_init(Ctx *c, int model, int npiles, int nsieves, const float *sizes,
                    AggregatePile *piles, FortranEvent *ev, const char *src)
{
    int p, i, j, n;
    memset(c, 0, sizeof(*c));
    c->npiles = npiles;
    c->nsieves = nsieves;
    c->model = model;
    if (model < 1 || model > 3) {
        set_event(ev, TGF_ERR_INPUT, src, "Unknown packing model %d (1 Toufar, 2 Dewar, 3 De Larrard).", model);
        return 0;
    }
    build_order(c, sizes);
    if (c->nord == 0) {
        set_event(ev, TGF_ERR_INPUT, src, "No positive sieve size among the %d sieves.", nsieves);
        return 0;
    }
    c->p = (PileInfo *)calloc((size_t)npiles, sizeof(PileInfo));
    if (!c->p) { set_event(ev, TGF_ERR_CALC, src, "Out of memory."); return 0; }
    for (p = 0; p < npiles; p++) {
        PileInfo *pi = &c->p[p];
        const AggregatePile *ap = &piles[p];
        double ret[TGF_MAX_SIEVES], pan;
        if (!(ap->SpecificGravity > 0.0f) || !isfinite(ap->SpecificGravity)) {
            set_event(ev, TGF_ERR_PILE, src, "Aggregate pile %d has no valid specific gravity (%g).", p + 1, (double)ap->SpecificGravity);
            return 0;
        }
        pi->sg = ap->SpecificGravity;
        if (ap->PackingDensity > 0.0f && ap->PackingDensity < 1.0f)
            pi->phi = ap->PackingDensity;
        else if (ap->LooseUnitWeight > 0.0f && ap->LooseUnitWeight < 1000.0f * ap->SpecificGravity)
            pi->phi = ap->LooseUnitWeight / (1000.0 * ap->SpecificGravity);
        else if (ap->VoidsRatio > 0.0f && isfinite(ap->VoidsRatio))
            pi->phi = 1.0 / (1.0 + ap->VoidsRatio);
        else {
            set_event(ev, TGF_ERR_PILE, src, "Aggregate pile %d has no packing density, voids ratio or loose unit weight.", p + 1);
            return 0;
        }
        if (!normalise_grad(c, ap->Gradation, ret, &pan)) {
            set_event(ev, TGF_ERR_PILE, src, "Aggregate pile %d has no valid gradation on the %d sieves.", p + 1, nsieves);
            return 0;
        }
        pi->dchar = char_size(c, sizes, ret, pan);
        pi->ncls = make_classes(c, sizes, ret, pan, pi->cls_d, pi->cls_f);
        piles[p].MeanSize = (float)pi->dchar;
    }
    if (model == MODEL_DELARRARD) {
        n = 0;
        for (p = 0; p < npiles; p++) {
            c->p[p].beta = cpm_calibrate(&c->p[p]);
            n += c->p[p].ncls;
        }
        c->ncls = n;
        c->cls_pile = (int *)malloc(sizeof(int) * (size_t)n);
        c->cls_d = (double *)malloc(sizeof(double) * (size_t)n);
        c->cls_f = (double *)malloc(sizeof(double) * (size_t)n);
        c->cls_beta = (double *)malloc(sizeof(double) * (size_t)n);
        c->A = (double *)malloc(sizeof(double) * (size_t)n * (size_t)n);
        c->B = (double *)malloc(sizeof(double) * (size_t)n * (size_t)n);
        c->y = (double *)malloc(sizeof(double) * (size_t)n);
        c->gam = (double *)malloc(sizeof(double) * (size_t)n);
        if (!c->cls_pile || !c->cls_d || !c->cls_f || !c->cls_beta || !c->A || !c->B || !c->y || !c->gam) {
            set_event(ev, TGF_ERR_CALC, src, "Out of memory.");
            return 0;
        }
        n = 0;
        for (p = 0; p < npiles; p++)
            for (i = 0; i < c->p[p].ncls; i++) {
                c->cls_pile[n] = p;
                c->cls_d[n] = c->p[p].cls_d[i];
                c->cls_f[n] = c->p[p].cls_f[i];
                c->cls_beta[n] = c->p[p].beta;
                n++;
            }
        for (i = 0; i < n; i++)
            for (j = 0; j < n; j++) {
                c->A[i * n + j] = c->cls_d[j] < c->cls_d[i] ? cpm_a(c->cls_d[j], c->cls_d[i]) : 1.0;
                c->B[i * n + j] = c->cls_d[j] >= c->cls_d[i] ? cpm_b(c->cls_d[i], c->cls_d[j]) : 1.0;
            }
    }
    return 1;
}

/* Characteristic size of a mass-weighted blend of the listed piles. */
static double blend_char_size(const Ctx *c, const float *sizes, const AggregatePile *piles,
                              const double *mass, const int *which, int nw)
{
    float g[TGF_MAX_SIEVES];
    double ret[TGF_MAX_SIEVES], pan, tot = 0.0;
    int i, k;
    for (k = 0; k < nw; k++) tot += mass[which[k]];
    if (tot <= 0.0) return 0.0;
    for (i = 0; i < c->nsieves; i++) {
        double s = 0.0;
        for (k = 0; k < nw; k++) s += mass[which[k]] / tot * piles[which[k]].Gradation[i];
        g[i] = (float)s;
    }
    if (!normalise_grad(c, g, ret, &pan)) return 0.0;
    return char_size(c, sizes, ret, pan);
}

/* Packing density of a blend with mass fractions mass[] (sum 1). */
static double blend_packing(Ctx *c, const float *sizes, const AggregatePile *piles, const double *mass)
{
    int p, i;
    double vol[64], *v = vol, vt = 0.0, phi = 0.0;
    if (c->npiles > 64) v = (double *)malloc(sizeof(double) * (size_t)c->npiles);
    if (!v) return 0.0;
    for (p = 0; p < c->npiles; p++) {
        v[p] = mass[p] > 0.0 ? mass[p] / c->p[p].sg : 0.0;
        vt += v[p];
    }
    if (vt <= 0.0) { if (v != vol) free(v); return 0.0; }
    for (p = 0; p < c->npiles; p++) v[p] /= vt;

    if (c->model == MODEL_DELARRARD) {
        for (i = 0; i < c->ncls; i++) c->y[i] = v[c->cls_pile[i]] * c->cls_f[i];
        phi = cpm_packing(c->ncls, c->cls_d, c->y, c->cls_beta, c->A, c->B, c->gam, CPM_K);
    } else {
        /* combine piles from the finest to the coarsest by the binary model */
        int idx[64], *ix = idx, nw = 0, k, m;
        double cur_v = 0.0, cur_phi = 0.0, cur_d = 0.0;
        if (c->npiles > 64) ix = (int *)malloc(sizeof(int) * (size_t)c->npiles);
        if (!ix) { if (v != vol) free(v); return 0.0; }
        for (p = 0; p < c->npiles; p++) ix[p] = p;
        for (k = 1; k < c->npiles; k++) {      /* sort by characteristic size */
            int t = ix[k];
            m = k - 1;
            while (m >= 0 && c->p[ix[m]].dchar > c->p[t].dchar) { ix[m + 1] = ix[m]; m--; }
            ix[m + 1] = t;
        }
        for (k = 0; k < c->npiles; k++) {
            int q = ix[k];
            if (v[q] <= 0.0) continue;
            if (nw == 0) {
                cur_v = v[q]; cur_phi = c->p[q].phi; cur_d = c->p[q].dchar;
            } else {
                double df = cur_d, dc = c->p[q].dchar, pf = cur_phi, pc = c->p[q].phi;
                double rf = cur_v, rc = v[q];
                if (df > dc) {                 /* keep fine/coarse roles right */
                    double t;
                    t = df; df = dc; dc = t;
                    t = pf; pf = pc; pc = t;
                    t = rf; rf = rc; rc = t;
                }
                cur_phi = (c->model == MODEL_TOUFAR)
                              ? toufar2(rf / (rf + rc), rc / (rf + rc), pf, pc, df, dc)
                              : dewar2(rf / (rf + rc), rc / (rf + rc), pf, pc, df, dc);
                cur_v += v[q];
            }
            ix[nw] = ix[k];   /* reuse front of ix as the list of piles combined */
            nw++;
            if (k < c->npiles - 1) cur_d = blend_char_size(c, sizes, piles, mass, ix, nw);
        }
        phi = cur_phi;
        if (ix != idx) free(ix);
    }
    if (v != vol) free(v);
    return phi;
}

/* ------------------------------------------------------------------------ */
/* Optimisation of the mass fractions                                       */
/* ------------------------------------------------------------------------ */

typedef struct {
    Ctx *c;
    const float *sizes;
    const AggregatePile *piles;
} Eval;

static double eval_pd(const Eval *e, const double *m)
{
    return blend_packing(e->c, e->sizes, e->piles, m);
}

/* Move mass between piles i and j: m_i = s - t, m_j = t, t in [0, s]. */
static double pair_search(const Eval *e, double *m, int i, int j, double best)
{
    const int NS = 40;
    double s = m[i] + m[j], tbest = m[j], a, b, x1, x2, f1, f2, gr = 0.5 * (sqrt(5.0) - 1.0);
    int k, it;
    if (s <= 0.0) return best;
    for (k = 0; k <= NS; k++) {
        double t = s * k / NS, f;
        m[i] = s - t; m[j] = t;
        f = eval_pd(e, m);
        if (f > best + 1e-12) { best = f; tbest = t; }
    }
    a = tbest - s / NS; if (a < 0.0) a = 0.0;
    b = tbest + s / NS; if (b > s) b = s;
    x1 = b - gr * (b - a); x2 = a + gr * (b - a);
    m[i] = s - x1; m[j] = x1; f1 = eval_pd(e, m);
    m[i] = s - x2; m[j] = x2; f2 = eval_pd(e, m);
    for (it = 0; it < 40 && (b - a) > 1e-7; it++) {
        if (f1 < f2) { a = x1; x1 = x2; f1 = f2; x2 = a + gr * (b - a); m[i] = s - x2; m[j] = x2; f2 = eval_pd(e, m); }
        else { b = x2; x2 = x1; f2 = f1; x1 = b - gr * (b - a); m[i] = s - x1; m[j] = x1; f1 = eval_pd(e, m); }
    }
    if (f1 > best + 1e-12) { best = f1; tbest = x1; }
    if (f2 > best + 1e-12) { best = f2; tbest = x2; }
    m[i] = s - tbest; m[j] = tbest;
    return best;
}

static double optimise(const Eval *e, int n, double *m)
{
    double best, prev;
    int i, j, sweep;
    for (i = 0; i < n; i++) m[i] = 1.0 / n;
    best = eval_pd(e, m);
    if (n == 3) {            /* global 2 % grid first for the ternary case */
        double t[3];
        int a, b;
        for (a = 0; a <= 50; a++)
            for (b = 0; a + b <= 50; b++) {
                double f;
                t[0] = a / 50.0; t[1] = b / 50.0; t[2] = 1.0 - t[0] - t[1];
                if (t[2] < 0.0) t[2] = 0.0;
                f = eval_pd(e, t);
                if (f > best) { best = f; m[0] = t[0]; m[1] = t[1]; m[2] = t[2]; }
            }
    }
    for (sweep = 0; sweep < 60; sweep++) {
        prev = best;
        for (i = 0; i < n; i++)
            for (j = i + 1; j < n; j++)
                best = pair_search(e, m, i, j, best);
        if (best - prev < 1e-9) break;
    }
    return best;
}

/* ------------------------------------------------------------------------ */
/* Exported: aggregate blending                                             */
/* ------------------------------------------------------------------------ */

static void blend_retained(int npiles, int nsieves, const AggregatePile *piles,
                           const double *mass, float *out)
{
    int i, p;
    for (i = 0; i < nsieves; i++) {
        double s = 0.0;
        for (p = 0; p < npiles; p++) s += mass[p] * piles[p].Gradation[i];
        out[i] = (float)s;
    }
}

/* Reads fractions (0..1), rejects negatives/NaN, normalises to sum 1. */
static int read_fractions(int n, const float *frac, double *m, FortranEvent *ev, const char *src)
{
    double s = 0.0;
    int p;
    for (p = 0; p < n; p++) {
        if (!isfinite(frac[p]) || frac[p] < 0.0f) {
            set_event(ev, TGF_ERR_INPUT, src, "Proportion of pile %d is invalid (%g).", p + 1, (double)frac[p]);
            return 0;
        }
        m[p] = frac[p];
        s += m[p];
    }
    if (s <= 1e-9) {
        set_event(ev, TGF_ERR_INPUT, src, "The pile proportions add up to zero.");
        return 0;
    }
    for (p = 0; p < n; p++) m[p] /= s;
    return 1;
}

static int check_counts(int npiles, int nsieves, int minpiles, FortranEvent *ev, const char *src)
{
    if (npiles < minpiles) {
        set_event(ev, TGF_ERR_INPUT, src, "At least %d aggregate piles are needed; %d given.", minpiles, npiles);
        return 0;
    }
    if (nsieves < 1 || nsieves > TGF_MAX_SIEVES) {
        set_event(ev, TGF_ERR_INPUT, src, "Sieve count %d is outside 1..%d.", nsieves, TGF_MAX_SIEVES);
        return 0;
    }
    return 1;
}

TGF_EXPORT int TGF_CALL AggGrdOpt(int mode, int model, int npiles, int nsieves,
                                  const float *sizes, AggregatePile *piles, float *frac,
                                  float *retained, float *pd, float *vr, FortranEvent *ev)
{
    static const char *src = "AggGrdOpt";
    Ctx c;
    Eval e;
    double *m, phi;
    int p, ok = 0;

    if (!check_counts(npiles, nsieves, 2, ev, src)) return TGF_ERR_INPUT;
    if (!sizes || !piles || !frac || !retained || !pd || !vr) {
        set_event(ev, TGF_ERR_INPUT, src, "A required array argument is missing.");
        return TGF_ERR_INPUT;
    }
    if (mode != 1 && mode != 2) {
        set_event(ev, TGF_ERR_INPUT, src, "Unknown mode %d (1 evaluate proportions, 2 optimise).", mode);
        return TGF_ERR_INPUT;
    }
    m = (double *)calloc((size_t)npiles, sizeof(double));
    if (!m) { set_event(ev, TGF_ERR_CALC, src, "Out of memory."); return TGF_ERR_CALC; }
    if (!ctx_init(&c, model, npiles, nsieves, sizes, piles, ev, src)) goto done;
    e.c = &c; e.sizes = sizes; e.piles = piles;
    if (mode == 1) {
        if (!read_fractions(npiles, frac, m, ev, src)) goto done;
        phi = eval_pd(&e, m);
    } else {
        phi = optimise(&e, npiles, m);
        for (p = 0; p < npiles; p++) frac[p] = (float)m[p];
    }
    if (!(phi > 0.0 && phi < 1.0)) {
        set_event(ev, TGF_ERR_CALC, src, "Packing density of the blend could not be computed.");
        goto done;
    }
    blend_retained(npiles, nsieves, piles, m, retained);
    *pd = (float)phi;
    *vr = (float)(1.0 / phi - 1.0);
    clear_event(ev);
    ok = 1;
done:
    ctx_free(&c);
    free(m);
    return ok ? TGF_OK : (ev && ev->Number ? ev->Number : TGF_ERR_CALC);
}

#define TERNARY_STEPS 10   /* 10 % grid: 66 points */
#define CASES_MAX 200

TGF_EXPORT int TGF_CALL AggDiagram(int model, int npiles, int nsieves, const float *sizes,
                                   AggregatePile *piles, int *ncases, float *a, float *b,
                                   float *cc, float *pd, float *vr, FortranEvent *ev)
{
    static const char *src = "AggDiagram";
    Ctx c;
    Eval e;
    double m[3];
    int k, i, j, n = 0, ok = 0;

    if (ncases) *ncases = 0;
    if (npiles != 2 && npiles != 3) {
        set_event(ev, TGF_ERR_INPUT, src, "The diagram needs 2 or 3 aggregate piles; %d given.", npiles);
        return TGF_ERR_INPUT;
    }
    if (!check_counts(npiles, nsieves, 2, ev, src)) return TGF_ERR_INPUT;
    if (!sizes || !piles || !ncases || !a || !b || !pd || !vr || (npiles == 3 && !cc)) {
        set_event(ev, TGF_ERR_INPUT, src, "A required array argument is missing.");
        return TGF_ERR_INPUT;
    }
    if (!ctx_init(&c, model, npiles, nsieves, sizes, piles, ev, src)) goto done;
    e.c = &c; e.sizes = sizes; e.piles = piles;
    if (npiles == 2) {
        for (k = 0; k <= 100; k++) {
            double phi;
            m[0] = k / 100.0; m[1] = 1.0 - m[0];
            phi = eval_pd(&e, m);
            a[n] = (float)m[0]; b[n] = (float)m[1];
            if (cc) cc[n] = 0.0f;
            pd[n] = (float)phi;
            vr[n] = phi > 0.0 ? (float)(1.0 / phi - 1.0) : 0.0f;
            n++;
        }
    } else {
        for (i = TERNARY_STEPS; i >= 0; i--)
            for (j = TERNARY_STEPS - i; j >= 0 && n < CASES_MAX; j--) {
                double phi;
                m[0] = (double)i / TERNARY_STEPS;
                m[1] = (double)j / TERNARY_STEPS;
                m[2] = (double)(TERNARY_STEPS - i - j) / TERNARY_STEPS;
                phi = eval_pd(&e, m);
                a[n] = (float)m[0]; b[n] = (float)m[1]; cc[n] = (float)m[2];
                pd[n] = (float)phi;
                vr[n] = phi > 0.0 ? (float)(1.0 / phi - 1.0) : 0.0f;
                n++;
            }
    }
    *ncases = n;
    clear_event(ev);
    ok = 1;
done:
    ctx_free(&c);
    return ok ? TGF_OK : (ev && ev->Number ? ev->Number : TGF_ERR_CALC);
}

TGF_EXPORT int TGF_CALL SimpAggBlend(int npiles, int nsieves, AggregatePile *piles,
                                     float *frac, float *retained, FortranEvent *ev)
{
    static const char *src = "SimpAggBlend";
    double *m;
    if (!check_counts(npiles, nsieves, 1, ev, src)) return TGF_ERR_INPUT;
    if (!piles || !frac || !retained) {
        set_event(ev, TGF_ERR_INPUT, src, "A required array argument is missing.");
        return TGF_ERR_INPUT;
    }
    m = (double *)calloc((size_t)npiles, sizeof(double));
    if (!m) { set_event(ev, TGF_ERR_CALC, src, "Out of memory."); return TGF_ERR_CALC; }
    if (!read_fractions(npiles, frac, m, ev, src)) { free(m); return TGF_ERR_INPUT; }
    blend_retained(npiles, nsieves, piles, m, retained);
    free(m);
    clear_event(ev);
    return TGF_OK;
}

/* ------------------------------------------------------------------------ */
/* Virtual batching: strength and shrinkage                                 */
/* ------------------------------------------------------------------------ */

#define ST_FLEX_THIRD 1
#define ST_FLEX_CENTER 2
#define ST_COMPRESSIVE 3
#define ST_SPLIT 4

#define CT_I 1
#define CT_IP 2
#define CT_IS 3
#define CT_II 4
#define CT_III 5
#define CT_IV 6
#define CT_V 7

/* Per cement type: 28-day strength factor and CEB-FIP style age coefficient s
 * in f(t)/f(28) = exp(s (1 - sqrt(28/t))). */
static void cement_props(int ct, double *f28, double *s, double *shr)
{
    switch (ct) {
    case CT_IP: *f28 = 0.95; *s = 0.33; *shr = 1.00; break;
    case CT_IS: *f28 = 0.97; *s = 0.33; *shr = 1.00; break;
    case CT_II: *f28 = 0.97; *s = 0.30; *shr = 0.85; break;
    case CT_III: *f28 = 1.05; *s = 0.20; *shr = 1.10; break;
    case CT_IV: *f28 = 0.85; *s = 0.38; *shr = 0.85; break;
    case CT_V: *f28 = 0.95; *s = 0.30; *shr = 0.85; break;
    default: *f28 = 1.00; *s = 0.25; *shr = 1.00; break;   /* Type I (and unset) */
    }
}

static int check_mix(const VirtualMix *mx, FortranEvent *ev, const char *src, int need_type)
{
    if (!mx) { set_event(ev, TGF_ERR_INPUT, src, "No mix given."); return 0; }
    if (need_type && (mx->StrengthType < 1 || mx->StrengthType > 4)) {
        set_event(ev, TGF_ERR_INPUT, src, "Unknown strength type %d (1..4).", mx->StrengthType);
        return 0;
    }
    if (need_type && mx->Age <= 0) {
        set_event(ev, TGF_ERR_INPUT, src, "Age must be positive (%d days).", mx->Age);
        return 0;
    }
    if (mx->CementType < 0 || mx->CementType > 7) {
        set_event(ev, TGF_ERR_INPUT, src, "Unknown cement type %d (1..7).", mx->CementType);
        return 0;
    }
    if (mx->Cement < 0.0f || mx->Water < 0.0f || mx->FlyAsh < 0.0f || mx->Slag < 0.0f ||
        mx->SilicaFume < 0.0f || mx->AirContent < 0.0f || mx->FineAggregate < 0.0f ||
        mx->CoarseAggregate < 0.0f) {
        set_event(ev, TGF_ERR_INPUT, src, "Negative mix quantity.");
        return 0;
    }
    return 1;
}

static double mix_wc(const VirtualMix *mx)
{
    double wc = mx->WaterToCement;
    if (!(wc > 0.0) && mx->Water > 0.0f && mx->Cement > 0.0f) wc = mx->Water / mx->Cement;
    return wc;
}

/* Conversion of compressive strength to the other strength types (psi). */
static double from_compressive(int type, double fc)
{
    switch (type) {
    case ST_FLEX_THIRD: return 7.5 * sqrt(fc);
    case ST_FLEX_CENTER: return 1.15 * 7.5 * sqrt(fc);
    case ST_SPLIT: return 6.7 * sqrt(fc);
    default: return fc;
    }
}

/* Strength (psi) of the mix's type at its age; <= 0 on failure. */
static double model_strength(const VirtualMix *mx, int type, int age)
{
    double wc = mix_wc(mx), wcm, f28, s, shr, fc28, fc, air, ratio, t = age;
    double kfa, ksl, ksf, cm;
    if (!(wc > 0.0) || wc > 5.0) return -1.0;
    cement_props(mx->CementType, &f28, &s, &shr);
    /* SCM efficiency factors (cement-equivalent per unit mass), growing with age */
    ratio = t / 28.0;
    kfa = 0.30 * pow(ratio, 0.45); if (kfa > 0.60) kfa = 0.60;
    ksl = 0.90 * pow(ratio, 0.25); if (ksl > 1.10) ksl = 1.10;
    ksf = 2.50 * pow(ratio, 0.10); if (ksf > 3.00) ksf = 3.00;
    wcm = wc;
    if (mx->Cement > 0.0f) {
        cm = mx->Cement + kfa * mx->FlyAsh + ksl * mx->Slag + ksf * mx->SilicaFume;
        wcm = wc * mx->Cement / cm;
    }
    /* Abrams' law through the ACI 211.1 non-air-entrained table
     * (0.41 -> 6000 psi, 0.57 -> ~4000, 0.82 -> 2000), fitted: */
    fc28 = 18000.0 * exp(-2.68 * wcm) * f28;
    /* entrained air above ~2 % entrapped: about 5 % strength per 1 % air */
    air = mx->AirContent > 2.0f ? mx->AirContent - 2.0 : 0.0;
    fc28 *= (1.0 - 0.05 * air) > 0.2 ? (1.0 - 0.05 * air) : 0.2;
    /* strength-age function; SCM age effect is already in the k factors, so
     * blended cements only slow the early gain via s */
    fc = fc28 * exp(s * (1.0 - sqrt(28.0 / t)));
    return from_compressive(type, fc);
}

TGF_EXPORT int TGF_CALL VBStrengthNoData(VirtualMix *mix, FortranEvent *ev)
{
    static const char *src = "VBStrengthNoData";
    double f;
    if (!check_mix(mix, ev, src, 1)) return TGF_ERR_INPUT;
    f = model_strength(mix, mix->StrengthType, mix->Age);
    if (!(f > 0.0) || !isfinite(f)) {
        set_event(ev, TGF_ERR_INPUT, src, "Water-cement ratio %g cannot give a strength.", (double)mix->WaterToCement);
        return TGF_ERR_INPUT;
    }
    mix->Strength = (float)f;
    clear_event(ev);
    return TGF_OK;
}

TGF_EXPORT int TGF_CALL TGF_PCCMIXOPT_MOD_mp_VBSTRENGTHWITHDATA(VirtualMix *mix, VirtualMix *test,
                                                                FortranEvent *ev)
{
    static const char *src = "VBStrengthWithData";
    double f, fref;
    int type, age;
    if (!check_mix(mix, ev, src, 1)) return TGF_ERR_INPUT;
    if (!test || !check_mix(test, ev, src, 0)) {
        if (!test) set_event(ev, TGF_ERR_INPUT, src, "No reference batch given.");
        return TGF_ERR_INPUT;
    }
    if (!(test->Strength > 0.0f) || !isfinite(test->Strength)) {
        set_event(ev, TGF_ERR_INPUT, src, "The reference batch has no measured strength (%g psi).", (double)test->Strength);
        return TGF_ERR_INPUT;
    }
    type = mix->StrengthType;
    age = mix->Age;
    f = model_strength(mix, type, age);
    /* the reference is modelled at the same age and type as its measurement */
    fref = model_strength(test, (test->StrengthType >= 1 && test->StrengthType <= 4) ? test->StrengthType : type,
                          test->Age > 0 ? test->Age : age);
    if (!(f > 0.0) || !(fref > 0.0)) {
        set_event(ev, TGF_ERR_INPUT, src, "Water-cement ratio of the mix (%g) or of the reference (%g) cannot give a strength.",
                  (double)mix->WaterToCement, (double)test->WaterToCement);
        return TGF_ERR_INPUT;
    }
    f *= test->Strength / fref;
    mix->Strength = (float)f;
    clear_event(ev);
    return TGF_OK;
}

/* Factor converting the mix's mass-per-volume unit to kg/m3, judged from the
 * magnitude of the total (kg/m3, lb/yd3, lb/ft3 or t/m3). */
static double mass_unit_to_kgm3(const VirtualMix *mx)
{
    double agg = mx->FineAggregate + mx->CoarseAggregate;
    double paste = mx->Cement + mx->Water + mx->FlyAsh + mx->Slag + mx->SilicaFume;
    double tot = agg + paste;
    if (agg > 0.0) {
        if (tot < 6.0) return 1000.0;          /* t/m3, g/cm3 */
        if (tot < 400.0) return 16.0185;       /* lb/ft3 */
        if (tot < 3050.0) return 1.0;          /* kg/m3 */
        return 0.593276;                       /* lb/yd3 */
    }
    if (paste < 1.5) return 1000.0;
    if (paste < 70.0) return 16.0185;
    if (paste < 950.0) return 1.0;
    return 0.593276;
}

TGF_EXPORT int TGF_CALL PCCUltShrinkPrd(VirtualMix *mix, float *shrinkage, FortranEvent *ev)
{
    static const char *src = "PCCUltShrinkPrd";
    double w, fc, fcmpa, f28, s, alpha1, base, gair, gfine = 1.0, agg, psi;
    if (!check_mix(mix, ev, src, 0)) return TGF_ERR_INPUT;
    if (!shrinkage) { set_event(ev, TGF_ERR_INPUT, src, "No shrinkage output given."); return TGF_ERR_INPUT; }
    w = mix->Water;
    if (!(w > 0.0)) {
        if (mix->Cement > 0.0f && mix->WaterToCement > 0.0f) w = mix->Cement * mix->WaterToCement;
        else {
            set_event(ev, TGF_ERR_INPUT, src, "The mix has no water content.");
            return TGF_ERR_INPUT;
        }
    }
    w *= mass_unit_to_kgm3(mix);
    fc = mix->Strength;
    if (!(fc > 0.0f)) fc = model_strength(mix, ST_COMPRESSIVE, 28);
    if (!(fc > 0.0) || !isfinite(fc)) {
        set_event(ev, TGF_ERR_INPUT, src, "The mix has no compressive strength and none can be derived.");
        return TGF_ERR_INPUT;
    }
    fcmpa = fc * 0.00689476;
    cement_props(mix->CementType, &f28, &s, &alpha1);
    /* B3-type ultimate shrinkage, microstrain (water in kg/m3, f'c in MPa) */
    base = alpha1 * (0.019 * pow(w, 2.1) * pow(fcmpa, -0.28) + 270.0);
    /* ACI 209 style corrections for air and fines share of aggregate */
    gair = 0.95 + 0.008 * mix->AirContent;
    if (gair < 1.0) gair = 1.0;
    agg = mix->FineAggregate + mix->CoarseAggregate;
    if (agg > 0.0) {
        psi = 100.0 * mix->FineAggregate / agg;
        gfine = psi <= 50.0 ? 0.30 + 0.014 * psi : 0.90 + 0.002 * psi;
    }
    *shrinkage = (float)(base * gair * gfine);
    clear_event(ev);
    return TGF_OK;
}
