/*
 * Stand-in for the maker's native library BRAVAREN_PCCMixOpt.dll, written from the program's
 * calls; not the maker's code.
 *
 * Callers: 002_CompassOptimization/src/modFortran.vb (structures, Declare TrialBatch),
 * Project.vb CreateBatches (TrialBatch), Optimization.vb Optimize (pccmixopt).
 * Entry points: TrialBatch, pccmixopt. Both return 1 on success; on failure they return 0 and
 * fill the FortranEvent (Number <> 0, Type = 2, taken to be the Error event type).
 *
 * Units and conventions (as read from the callers; the choices made here are marked):
 *  - AnalysisFactor.Type: 1 W/C, 2 W/CM, 3 Aggregate, 4 Fiber, 5 SCM, 6 Admixture, 7 Air; 0 ends
 *    the list. Fixed: 1 fixed (FixedValue), 2 free between Minimum and Maximum.
 *  - W/C (1) is water / cement, W/CM (2) is water / (cement + SCM). SCM: % cement mass replacement.
 *    Air: % of concrete volume. Admixture: mL per 100 kg cementitious (its SG converts to g/100 kg).
 *  - Aggregate and fiber amounts by AggregateUnit (definition 12 AggregateUnits as in the team's
 *    Definitions.xml): 2 = % by mass of the concrete, anything else (1) = % by volume of concrete.
 *  - Proportioning by absolute volume for 1 m3: aggregate, fiber and air take their volumes; the
 *    rest is paste (water, cement, SCMs, admixtures) whose cementitious mass follows from the
 *    ratio, the SCM replacements and the specific gravities (water 1.0).
 *  - Components follow factor order, the ratio factor expanded to Water then Cement.
 *    ConstituentType: 1 Water, 2 Cement, 3 Aggregate, 4 Fiber, 5 SCM, 6 Admixture, 7 Air.
 *    Gravimetric in kg/m3 (admixtures: dosage in g/100 kg), Volumetric as a fraction of 1 m3.
 *  - Design: face-centred central composite design (full factorial 2^k for k <= 4, half fraction
 *    E = ABCD for k = 5) with three centre runs; 1 free factor: 5 levels + 1 centre repeat; 6..10
 *    free factors: 32-run D-optimal (Bayesian for potential interaction terms when the full
 *    quadratic has more than 32 terms) by coordinate exchange over levels -1, 0, +1.
 *  - Model: quadratic response surface in coded factors (-1..+1 over Minimum..Maximum), terms
 *    chosen by hierarchical stepwise regression (enter p < 0.05, leave p > 0.10). The caller always
 *    asks for no transformation and software-determined terms, so ModelOptions is not read.
 *  - Outputs filled are those the caller reads: AnalysisVariances 10 R2 (%) and 12 SD of error,
 *    the trial batches' Actual and Predicted values, and of each optimized mix MixID, factor
 *    values, proportions, predicted criterion values and overall desirability.
 *  - Desirability of a criterion: linear interpolation of its curve points (value, 0-100),
 *    constant beyond the end points; overall desirability: geometric mean weighted by Importance.
 */

#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <math.h>

#if defined(_WIN32)
#define EXPORT __declspec(dllexport)
#else
#define EXPORT __attribute__((visibility("default")))
#endif

/* ------------------------------------------------------------------ structures (modFortran.vb) */

#define NFAC 10     /* factors */
#define NCOMP 11    /* mix components */
#define NCRIT 5     /* criteria */
#define NTRIAL 32   /* trial batches */
#define NOPT 10     /* optimized mixes */
#define NTERM 66    /* 1 + 10 + 10 + 45 quadratic terms */

typedef struct {
    int32_t Type;
    int32_t Fixed;
    float FixedValue;
    float Minimum;
    float Maximum;
    float SpecificGravity;
    float Cost;
    int32_t AggregateUnit;
} AnalysisFactor;

typedef struct {
    int32_t MixID;
    int32_t ConstituentType[NCOMP];
    float FactorValues[NFAC];
    float Gravimetric[NCOMP];
    float Volumetric[NCOMP];
    float CriterionValues[NCRIT];
    float Desirability[NCRIT];
    float OverallDesirability;
} AnalysisBatch;

typedef struct {
    char Description[256];
    char Source[256];
    int32_t Number;
    int32_t Type;
} FortranEvent;

typedef struct {
    int32_t TransformationType; /* 1 None, 2 Log, 3 Power */
    float Offset;
    float Power;
    int32_t ModelSelection; /* 1 software determined, 2 full quadratic */
} ModelOptions;

typedef struct {
    int32_t NumTerms;
    int32_t Term1[NTERM];
    int32_t Term2[NTERM];
    int32_t ActivatedTerms[NTERM];
    float FittedCoeff[NTERM];
    float FittedCoeffStats[5 * NTERM];
    float RegressorStats[260];
    float AnalysisVariances[15];
    float LackOfFitTest[10];
} ModelFitting;

typedef struct {
    int32_t NumPoints;
    float Values[10];
    float Desirability[10];
    float Importance;
} DesirabilityCurve;

typedef struct {
    float Actual[NTRIAL];
    float Predicted[NTRIAL];
    float StatDetails[12 * NTRIAL];
} CaseStatistics;

enum { FT_WC = 1, FT_WCM, FT_AGG, FT_FIBER, FT_SCM, FT_ADMIX, FT_AIR };
enum { MC_WATER = 1, MC_CEMENT, MC_AGG, MC_FIBER, MC_SCM, MC_ADMIX, MC_AIR };

#define EVENT_ERROR 2

static void set_event(FortranEvent *ev, const char *src, int number, const char *msg)
{
    if (!ev) return;
    memset(ev, 0, sizeof(*ev));
    snprintf(ev->Source, sizeof(ev->Source), "%s", src);
    snprintf(ev->Description, sizeof(ev->Description), "%s", msg);
    ev->Number = number;
    ev->Type = EVENT_ERROR;
}

static void clear_event(FortranEvent *ev)
{
    if (ev) memset(ev, 0, sizeof(*ev));
}

/* ------------------------------------------------------------------ factors and proportioning */

typedef struct {
    int nf;            /* factors in use */
    int nfree;         /* free factors */
    int freeidx[NFAC]; /* factor index of each free factor */
    int ncomp;         /* mix components */
    double lo[NFAC], hi[NFAC];
} FactorSet;

/* Reads and checks the factor list. Returns 0 and writes msg on error. */
static int read_factors(const AnalysisFactor *af, FactorSet *fs, char *msg, size_t msglen)
{
    int i, nratio = 0;
    memset(fs, 0, sizeof(*fs));
    if (!af) { snprintf(msg, msglen, "No factor array was passed."); return 0; }
    for (i = 0; i < NFAC && af[i].Type != 0; i++) {
        const AnalysisFactor *f = &af[i];
        if (f->Type < FT_WC || f->Type > FT_AIR) {
            snprintf(msg, msglen, "Factor %d has an unknown type %d.", i + 1, (int)f->Type);
            return 0;
        }
        if (f->Type == FT_WC || f->Type == FT_WCM) nratio++;
    }
    fs->nf = i;
    if (fs->nf == 0) { snprintf(msg, msglen, "No factors were given."); return 0; }
    if (nratio != 1) {
        snprintf(msg, msglen, "Exactly one water-cement or water-cementitious ratio factor is required (%d given).", nratio);
        return 0;
    }
    fs->ncomp = fs->nf + 1;
    for (i = 0; i < fs->nf; i++) {
        const AnalysisFactor *f = &af[i];
        double lo = f->Minimum, hi = f->Maximum;
        if (!isfinite(lo) || !isfinite(hi) || !isfinite(f->FixedValue)) {
            snprintf(msg, msglen, "Factor %d has a value that is not a number.", i + 1);
            return 0;
        }
        if (lo > hi) { double t = lo; lo = hi; hi = t; }
        fs->lo[i] = lo;
        fs->hi[i] = hi;
        if (f->Fixed != 1 && hi > lo) fs->freeidx[fs->nfree++] = i;
    }
    return 1;
}

/* Value of factor i for coded levels x of the free factors. */
static void decode(const AnalysisFactor *af, const FactorSet *fs, const double *x, double *val)
{
    int i, j;
    for (i = 0; i < fs->nf; i++) {
        if (af[i].Fixed == 1) val[i] = af[i].FixedValue;
        else val[i] = fs->lo[i]; /* free with Minimum = Maximum */
    }
    for (j = 0; j < fs->nfree; j++) {
        i = fs->freeidx[j];
        val[i] = 0.5 * (fs->lo[i] + fs->hi[i]) + 0.5 * (fs->hi[i] - fs->lo[i]) * x[j];
    }
}

static void encode(const FactorSet *fs, const float *val, double *x)
{
    int j;
    for (j = 0; j < fs->nfree; j++) {
        int i = fs->freeidx[j];
        x[j] = (val[i] - 0.5 * (fs->lo[i] + fs->hi[i])) / (0.5 * (fs->hi[i] - fs->lo[i]));
    }
}

/*
 * Absolute-volume proportioning of one mix for 1 m3. val holds the factor values.
 * Fills ConstituentType, Gravimetric and Volumetric of b. Returns 1, or 0 with msg.
 */
static int proportion(const AnalysisFactor *af, const FactorSet *fs, const double *val,
                      AnalysisBatch *b, char *msg, size_t msglen)
{
    int i, k, iratio = -1;
    double scm = 0, vfixed = 0, ratio, sgc, cfrac, water_per_cm, vol_per_cm, mass_per_cm, vpaste, cm;
    double vol[NFAC], massfrac = 0, mfixed = 0, bvol = 0, total = 0;

    for (i = 0; i < fs->nf; i++) {
        const AnalysisFactor *f = &af[i];
        vol[i] = 0;
        switch (f->Type) {
        case FT_WC: case FT_WCM: iratio = i; break;
        case FT_SCM:
            if (val[i] < 0) { snprintf(msg, msglen, "Factor %d: negative SCM replacement.", i + 1); return 0; }
            if (!(f->SpecificGravity > 0)) { snprintf(msg, msglen, "Factor %d: SCM specific gravity must be positive.", i + 1); return 0; }
            scm += val[i] / 100.0;
            break;
        case FT_AGG: case FT_FIBER:
            if (val[i] < 0) { snprintf(msg, msglen, "Factor %d: negative amount.", i + 1); return 0; }
            if (!(f->SpecificGravity > 0)) { snprintf(msg, msglen, "Factor %d: specific gravity must be positive.", i + 1); return 0; }
            if (f->AggregateUnit == 2) {          /* % by mass of concrete: solved below */
                massfrac += val[i] / 100.0;
                bvol += val[i] / 100.0 / (1000.0 * f->SpecificGravity);
            } else {                              /* % by volume of concrete */
                vol[i] = val[i] / 100.0;
                vfixed += vol[i];
                mfixed += vol[i] * 1000.0 * f->SpecificGravity;
            }
            break;
        case FT_AIR:
            if (val[i] < 0 || val[i] >= 100) { snprintf(msg, msglen, "Factor %d: air content out of range.", i + 1); return 0; }
            vol[i] = val[i] / 100.0;
            vfixed += vol[i];
            break;
        case FT_ADMIX:
            if (val[i] < 0) { snprintf(msg, msglen, "Factor %d: negative admixture dosage.", i + 1); return 0; }
            break;
        }
    }
    if (scm >= 1.0) { snprintf(msg, msglen, "SCM replacements total 100 %% or more."); return 0; }
    ratio = val[iratio];
    if (!(ratio > 0)) { snprintf(msg, msglen, "The water-cement ratio must be positive."); return 0; }
    sgc = af[iratio].SpecificGravity;
    if (!(sgc > 0)) { snprintf(msg, msglen, "The cement specific gravity (on the ratio factor) must be positive."); return 0; }

    cfrac = 1.0 - scm; /* cement share of the cementitious mass */
    water_per_cm = (af[iratio].Type == FT_WC) ? ratio * cfrac : ratio;
    vol_per_cm = water_per_cm / 1000.0 + cfrac / (1000.0 * sgc);
    mass_per_cm = water_per_cm + cfrac;
    for (i = 0; i < fs->nf; i++) {
        if (af[i].Type == FT_SCM) {
            vol_per_cm += (val[i] / 100.0) / (1000.0 * af[i].SpecificGravity);
            mass_per_cm += val[i] / 100.0;
        }
        if (af[i].Type == FT_ADMIX) {
            double sg = af[i].SpecificGravity > 0 ? af[i].SpecificGravity : 1.0;
            vol_per_cm += val[i] * 1e-8;        /* mL/100 kg -> m3 per kg cementitious */
            mass_per_cm += val[i] * sg * 1e-5;  /* g/100 kg -> kg per kg cementitious */
        }
    }
    /*
     * Unknowns: cementitious mass cm and, with mass-percent solids, the concrete mass M.
     * M = mfixed + cm * mass_per_cm + massfrac * M, and
     * 1 = vfixed + cm * vol_per_cm + bvol * M.
     */
    if (massfrac >= 0.98) { snprintf(msg, msglen, "Aggregate and fiber mass percentages leave no room for paste."); return 0; }
    {
        double bb = bvol / (1.0 - massfrac);
        vpaste = 1.0 - vfixed - bb * mfixed;
        cm = vpaste / (vol_per_cm + bb * mass_per_cm);
        total = (mfixed + cm * mass_per_cm) / (1.0 - massfrac);
        vpaste = cm * vol_per_cm;
    }
    if (!(vpaste > 0.02)) {
        snprintf(msg, msglen, "Aggregate, fiber and air leave no room for paste (%.3f m3).", vpaste);
        return 0;
    }
    for (i = 0; i < fs->nf; i++)
        if ((af[i].Type == FT_AGG || af[i].Type == FT_FIBER) && af[i].AggregateUnit == 2)
            vol[i] = val[i] / 100.0 * total / (1000.0 * af[i].SpecificGravity);

    for (k = 0; k < NCOMP; k++) { b->ConstituentType[k] = 0; b->Gravimetric[k] = 0; b->Volumetric[k] = 0; }
    k = 0;
    for (i = 0; i < fs->nf; i++) {
        const AnalysisFactor *f = &af[i];
        double sg = f->SpecificGravity > 0 ? f->SpecificGravity : 1.0;
        switch (f->Type) {
        case FT_WC: case FT_WCM:
            b->ConstituentType[k] = MC_WATER;
            b->Gravimetric[k] = (float)(water_per_cm * cm);
            b->Volumetric[k] = (float)(water_per_cm * cm / 1000.0);
            k++;
            b->ConstituentType[k] = MC_CEMENT;
            b->Gravimetric[k] = (float)(cfrac * cm);
            b->Volumetric[k] = (float)(cfrac * cm / (1000.0 * sgc));
            break;
        case FT_SCM:
            b->ConstituentType[k] = MC_SCM;
            b->Gravimetric[k] = (float)(val[i] / 100.0 * cm);
            b->Volumetric[k] = (float)(val[i] / 100.0 * cm / (1000.0 * sg));
            break;
        case FT_AGG: case FT_FIBER:
            b->ConstituentType[k] = f->Type == FT_AGG ? MC_AGG : MC_FIBER;
            b->Volumetric[k] = (float)vol[i];
            b->Gravimetric[k] = (float)(vol[i] * 1000.0 * sg);
            break;
        case FT_AIR:
            b->ConstituentType[k] = MC_AIR;
            b->Volumetric[k] = (float)vol[i];
            b->Gravimetric[k] = 0;
            break;
        case FT_ADMIX:
            b->ConstituentType[k] = MC_ADMIX;
            b->Gravimetric[k] = (float)(val[i] * sg); /* mL/100 kg -> g/100 kg */
            b->Volumetric[k] = (float)(val[i] * 1e-8 * cm);
            break;
        }
        k++;
    }
    return 1;
}

/* ------------------------------------------------------------------ small linear algebra */

/* Cholesky of a symmetric positive definite p x p matrix (row-major); returns log det or -inf. */
static double chol_logdet(int p, const double *M, double *L)
{
    int i, j, k;
    double ld = 0;
    for (i = 0; i < p; i++) {
        for (j = 0; j <= i; j++) {
            double s = M[i * p + j];
            for (k = 0; k < j; k++) s -= L[i * p + k] * L[j * p + k];
            if (i == j) {
                if (!(s > 0)) return -INFINITY;
                L[i * p + i] = sqrt(s);
                ld += log(s);
            } else {
                L[i * p + j] = s / L[j * p + j];
            }
        }
    }
    return ld;
}

/* Quadratic model terms in k coded factors: intercept, linear, squares, interactions. */
typedef struct { int a, b; } Term; /* a,b: free-factor index or -1 */

static int make_terms(int k, Term *t)
{
    int i, j, n = 0;
    t[n].a = -1; t[n].b = -1; n++;
    for (i = 0; i < k; i++) { t[n].a = i; t[n].b = -1; n++; }
    for (i = 0; i < k; i++) { t[n].a = i; t[n].b = i; n++; }
    for (i = 0; i < k; i++)
        for (j = i + 1; j < k; j++) { t[n].a = i; t[n].b = j; n++; }
    return n;
}

static double term_value(const Term *t, const double *x)
{
    double v = 1.0;
    if (t->a >= 0) v *= x[t->a];
    if (t->b >= 0) v *= x[t->b];
    return v;
}

/*
 * Least squares by Householder QR. X: n x p column-major. Returns 1 if X has full column rank,
 * with beta and sse filled.
 */
static int ls_fit(int n, int p, const double *X, const double *y, double *beta, double *sse)
{
    double A[NTRIAL * NTERM], bvec[NTRIAL], cn[NTERM];
    int i, j, c;
    if (p > n || p < 1) return 0;
    memcpy(A, X, sizeof(double) * n * p);
    memcpy(bvec, y, sizeof(double) * n);
    for (j = 0; j < p; j++) {
        double s = 0;
        for (i = 0; i < n; i++) s += A[j * n + i] * A[j * n + i];
        cn[j] = sqrt(s);
        if (cn[j] == 0) return 0;
    }
    for (j = 0; j < p; j++) {
        double norm = 0, alpha, vtv;
        double *a = &A[j * n];
        for (i = j; i < n; i++) norm += a[i] * a[i];
        norm = sqrt(norm);
        if (norm <= 1e-9 * cn[j]) return 0;
        alpha = a[j] > 0 ? -norm : norm;
        a[j] -= alpha; /* v = a[j..n-1] */
        vtv = 0;
        for (i = j; i < n; i++) vtv += a[i] * a[i];
        for (c = j + 1; c < p; c++) {
            double *ac = &A[c * n], s = 0;
            for (i = j; i < n; i++) s += a[i] * ac[i];
            s = 2 * s / vtv;
            for (i = j; i < n; i++) ac[i] -= s * a[i];
        }
        {
            double s = 0;
            for (i = j; i < n; i++) s += a[i] * bvec[i];
            s = 2 * s / vtv;
            for (i = j; i < n; i++) bvec[i] -= s * a[i];
        }
        a[j] = alpha; /* diagonal of R */
        for (i = j + 1; i < n; i++) a[i] = 0;
    }
    for (j = p - 1; j >= 0; j--) {
        double s = bvec[j];
        for (c = j + 1; c < p; c++) s -= A[c * n + j] * beta[c];
        beta[j] = s / A[j * n + j];
    }
    *sse = 0;
    for (i = p; i < n; i++) *sse += bvec[i] * bvec[i];
    return 1;
}

/* ------------------------------------------------------------------ distributions */

static double betacf(double a, double b, double x)
{
    const double tiny = 1e-300;
    double c = 1, d = 1 - (a + b) * x / (a + 1), h;
    int m;
    if (fabs(d) < tiny) d = tiny;
    d = 1 / d;
    h = d;
    for (m = 1; m <= 300; m++) {
        double m2 = 2.0 * m, aa, del;
        aa = m * (b - m) * x / ((a + m2 - 1) * (a + m2));
        d = 1 + aa * d; if (fabs(d) < tiny) d = tiny;
        c = 1 + aa / c; if (fabs(c) < tiny) c = tiny;
        d = 1 / d; h *= d * c;
        aa = -(a + m) * (a + b + m) * x / ((a + m2) * (a + m2 + 1));
        d = 1 + aa * d; if (fabs(d) < tiny) d = tiny;
        c = 1 + aa / c; if (fabs(c) < tiny) c = tiny;
        d = 1 / d; del = d * c; h *= del;
        if (fabs(del - 1) < 1e-14) break;
    }
    return h;
}

/* Regularized incomplete beta I_x(a, b). */
static double ibeta(double a, double b, double x)
{
    double lbt;
    if (x <= 0) return 0;
    if (x >= 1) return 1;
    lbt = lgamma(a + b) - lgamma(a) - lgamma(b) + a * log(x) + b * log(1 - x);
    if (x < (a + 1) / (a + b + 2)) return exp(lbt) * betacf(a, b, x) / a;
    return 1 - exp(lbt) * betacf(b, a, 1 - x) / b;
}

/* Upper tail P(F > f) of the F distribution with d1, d2 degrees of freedom. */
static double f_pvalue(double f, double d1, double d2)
{
    if (!(d1 > 0) || !(d2 > 0)) return 1;
    if (isinf(f)) return 0;
    if (!(f > 0)) return 1;
    return ibeta(d2 / 2, d1 / 2, d2 / (d2 + d1 * f));
}

/* ------------------------------------------------------------------ experimental design */

static uint64_t rng_state;
static double rng_uniform(void)
{
    rng_state ^= rng_state << 13;
    rng_state ^= rng_state >> 7;
    rng_state ^= rng_state << 17;
    return (double)(rng_state >> 11) / 9007199254740992.0;
}

/* 32-run D-optimal design over {-1,0,1}^k for k >= 6 by coordinate exchange. */
static int design_exchange(int k, double (*D)[NFAC])
{
    const int N = NTRIAL;
    Term t[NTERM];
    int p = make_terms(k, t), start, pass, i, c, j, l, r;
    static double M[NTERM * NTERM], L[NTERM * NTERM], F[NTRIAL][NTERM];
    double kint = (p > N) ? 1.0 : 0.0, best = -INFINITY;
    double cur[NTRIAL][NFAC];

    rng_state = 0x9E3779B97F4A7C15ULL;
    for (start = 0; start < 3; start++) {
        double ld;
        for (r = 0; r < N; r++)
            for (c = 0; c < k; c++) cur[r][c] = (double)((int)(rng_uniform() * 3.0) - 1);
        for (r = 0; r < N; r++)
            for (j = 0; j < p; j++) F[r][j] = term_value(&t[j], cur[r]);
        for (i = 0; i < p; i++)
            for (j = 0; j < p; j++) {
                double s = 0;
                for (r = 0; r < N; r++) s += F[r][i] * F[r][j];
                if (i == j) s += 1e-6 + ((t[i].a >= 0 && t[i].b >= 0 && t[i].a != t[i].b) ? kint : 0);
                M[i * p + j] = s;
            }
        ld = chol_logdet(p, M, L);
        for (pass = 0; pass < 12; pass++) {
            int improved = 0;
            for (r = 0; r < N; r++)
                for (c = 0; c < k; c++) {
                    double old = cur[r][c], bestlev = old, fold[NTERM], fnew[NTERM];
                    memcpy(fold, F[r], sizeof(double) * p);
                    for (l = -1; l <= 1; l++) {
                        double nld;
                        if ((double)l == old) continue;
                        cur[r][c] = l;
                        for (j = 0; j < p; j++) fnew[j] = term_value(&t[j], cur[r]);
                        for (i = 0; i < p; i++)
                            for (j = 0; j < p; j++)
                                M[i * p + j] += fnew[i] * fnew[j] - fold[i] * fold[j];
                        nld = chol_logdet(p, M, L);
                        for (i = 0; i < p; i++)
                            for (j = 0; j < p; j++)
                                M[i * p + j] -= fnew[i] * fnew[j] - fold[i] * fold[j];
                        if (nld > ld + 1e-9) { ld = nld; bestlev = l; }
                    }
                    cur[r][c] = bestlev;
                    if (bestlev != old) {
                        improved = 1;
                        for (j = 0; j < p; j++) fnew[j] = term_value(&t[j], cur[r]);
                        for (i = 0; i < p; i++)
                            for (j = 0; j < p; j++)
                                M[i * p + j] += fnew[i] * fnew[j] - fold[i] * fold[j];
                        memcpy(F[r], fnew, sizeof(double) * p);
                    }
                }
            if (!improved) break;
        }
        if (ld > best) {
            best = ld;
            for (r = 0; r < N; r++)
                for (c = 0; c < k; c++) D[r][c] = cur[r][c];
        }
    }
    return N;
}

/* Coded design for k free factors; returns the number of runs (<= 32). */
static int make_design(int k, double (*D)[NFAC])
{
    int n = 0, i, c, r;
    if (k == 0) {
        return 1;
    }
    if (k == 1) {
        static const double lev[6] = { -1, -0.5, 0, 0.5, 1, 0 };
        for (i = 0; i < 6; i++) D[n++][0] = lev[i];
        return n;
    }
    if (k <= 5) {
        int nbase = (k == 5) ? 4 : k;
        for (r = 0; r < (1 << nbase); r++) {
            double prod = 1;
            for (c = 0; c < nbase; c++) {
                D[n][c] = (r >> (nbase - 1 - c)) & 1 ? 1.0 : -1.0;
                prod *= D[n][c];
            }
            if (k == 5) D[n][4] = prod; /* E = ABCD, resolution V */
            n++;
        }
        for (c = 0; c < k; c++)
            for (i = -1; i <= 1; i += 2) {
                for (r = 0; r < k; r++) D[n][r] = 0;
                D[n][c] = i;
                n++;
            }
        for (i = 0; i < 3; i++) {
            for (r = 0; r < k; r++) D[n][r] = 0;
            n++;
        }
        return n;
    }
    return design_exchange(k, D);
}

/* ------------------------------------------------------------------ TrialBatch */

EXPORT int32_t TrialBatch(const AnalysisFactor *atAnalysisFactor, AnalysisBatch *atAnalysisBatch,
                          int32_t *iTrialbatch, FortranEvent *aoFortranEvent)
{
    static const char *src = "BRAVAREN_PCCMixOpt.TrialBatch";
    FactorSet fs;
    char msg[200];
    double D[NTRIAL][NFAC], val[NFAC];
    int n, r, i;

    clear_event(aoFortranEvent);
    if (iTrialbatch) *iTrialbatch = 0;
    if (!atAnalysisBatch || !iTrialbatch) { set_event(aoFortranEvent, src, 1, "A required argument is missing."); return 0; }
    if (!read_factors(atAnalysisFactor, &fs, msg, sizeof msg)) { set_event(aoFortranEvent, src, 2, msg); return 0; }

    memset(D, 0, sizeof D);
    n = make_design(fs.nfree, D);
    memset(atAnalysisBatch, 0, sizeof(AnalysisBatch) * NTRIAL);
    for (r = 0; r < n; r++) {
        AnalysisBatch *b = &atAnalysisBatch[r];
        decode(atAnalysisFactor, &fs, D[r], val);
        if (!proportion(atAnalysisFactor, &fs, val, b, msg, sizeof msg)) {
            char full[256];
            snprintf(full, sizeof full, "Trial batch %d: %s", r + 1, msg);
            memset(atAnalysisBatch, 0, sizeof(AnalysisBatch) * NTRIAL);
            set_event(aoFortranEvent, src, 3, full);
            return 0;
        }
        b->MixID = r + 1;
        for (i = 0; i < fs.nf; i++) b->FactorValues[i] = (float)val[i];
    }
    *iTrialbatch = n;
    return 1;
}

/* ------------------------------------------------------------------ model fitting */

typedef struct {
    int k;                 /* free factors */
    int nterms;            /* candidate terms */
    Term t[NTERM];
    int active[NTERM];
    double coef[NTERM];    /* coded-unit coefficients of active terms (0 otherwise) */
} Model;

static double predict_z(const Model *m, const double *x)
{
    double s = 0;
    int j;
    for (j = 0; j < m->nterms; j++)
        if (m->active[j]) s += m->coef[j] * term_value(&m->t[j], x);
    return s;
}

/* Fits the active set; returns 1 on full rank. */
static int fit_set(const Model *m, int n, double (*X)[NFAC], const double *z, const int *act,
                   double *beta, double *sse, int *p_out)
{
    double A[NTRIAL * NTERM];
    int j, i, p = 0;
    for (j = 0; j < m->nterms; j++) {
        if (!act[j]) continue;
        for (i = 0; i < n; i++) A[p * n + i] = term_value(&m->t[j], X[i]);
        p++;
    }
    *p_out = p;
    return ls_fit(n, p, A, z, beta, sse);
}

static int is_parent_in(const Model *m, const int *act, int j)
{
    /* linear terms of a square or interaction must be in the model */
    int i;
    if (m->t[j].b < 0) return 1;
    for (i = 1; i <= m->k; i++) {
        if (m->t[i].a == m->t[j].a && !act[i]) return 0;
        if (m->t[i].a == m->t[j].b && !act[i]) return 0;
    }
    return 1;
}

static int has_child_in(const Model *m, const int *act, int j)
{
    int i;
    if (m->t[j].b >= 0 || m->t[j].a < 0) return 0;
    for (i = m->k + 1; i < m->nterms; i++)
        if (act[i] && (m->t[i].a == m->t[j].a || m->t[i].b == m->t[j].a)) return 1;
    return 0;
}

/* Partial F test p-value of adding/removing a term: sse_small (fewer terms) vs sse_big. */
static double partial_p(double sse_small, double sse_big, int dfe_big, double sst)
{
    double num = sse_small - sse_big, eps = 1e-11 * (sst > 0 ? sst : 1);
    if (num <= eps) return 1.0;
    if (dfe_big <= 0) return 1.0;
    if (sse_big <= eps * 1e-3) return 0.0;
    return f_pvalue(num / (sse_big / dfe_big), 1, dfe_big);
}

/* Chooses terms by hierarchical stepwise regression. */
static void select_terms(Model *m, int n, double (*X)[NFAC], const double *z, double sst)
{
    double beta[NTERM], sse, sse2;
    int act[NTERM], j, p, iter;

    memset(act, 0, sizeof act);
    act[0] = 1;
    /* start: intercept and the linear terms that are estimable */
    for (j = 1; j <= m->k; j++) {
        act[j] = 1;
        if (!fit_set(m, n, X, z, act, beta, &sse, &p) || p > n) act[j] = 0;
    }
    fit_set(m, n, X, z, act, beta, &sse, &p);
    for (iter = 0; iter < 200; iter++) {
        int changed = 0, bestj = -1;
        double bestp = 1.0, bestsse = sse;
        /* forward step */
        if (p < n - 1 && sse > 1e-11 * sst) {
            for (j = 1; j < m->nterms; j++) {
                int p2; double pv;
                if (act[j] || !is_parent_in(m, act, j)) continue;
                act[j] = 1;
                if (fit_set(m, n, X, z, act, beta, &sse2, &p2) && p2 <= n - 1) {
                    pv = partial_p(sse, sse2, n - p2, sst);
                    if (pv < bestp || (pv == bestp && bestj >= 0 && sse2 < bestsse)) { bestp = pv; bestj = j; bestsse = sse2; }
                }
                act[j] = 0;
            }
            if (bestj >= 0 && bestp < 0.05) { act[bestj] = 1; sse = bestsse; p++; changed = 1; }
        }
        /* backward step */
        bestj = -1; bestp = -1;
        for (j = 1; j < m->nterms; j++) {
            int p2; double pv;
            if (!act[j] || has_child_in(m, act, j)) continue;
            act[j] = 0;
            if (fit_set(m, n, X, z, act, beta, &sse2, &p2)) {
                pv = partial_p(sse2, sse, n - p, sst);
                if (pv > bestp) { bestp = pv; bestj = j; bestsse = sse2; }
            }
            act[j] = 1;
        }
        if (bestj >= 0 && bestp > 0.10) { act[bestj] = 0; sse = bestsse; p--; changed = 1; }
        if (!changed) break;
    }
    memcpy(m->active, act, sizeof act);
}

/* Fits one criterion and fills its R2 and SD of error and the trial batches' actual and predicted values. */
static int fit_criterion(Model *m, const FactorSet *fs, int n, double (*X)[NFAC], const double *y,
                         ModelFitting *mf, CaseStatistics *cs, char *msg, size_t msglen)
{
    double beta[NTERM], sse, sst = 0, mean = 0;
    int i, j, p, q;

    m->k = fs->nfree;
    m->nterms = make_terms(m->k, m->t);
    for (i = 0; i < n; i++) {
        if (!isfinite(y[i])) { snprintf(msg, msglen, "Trial batch %d has no valid value.", i + 1); return 0; }
        mean += y[i];
    }
    mean /= n;
    for (i = 0; i < n; i++) sst += (y[i] - mean) * (y[i] - mean);

    select_terms(m, n, X, y, sst);
    if (!fit_set(m, n, X, y, m->active, beta, &sse, &p)) {
        snprintf(msg, msglen, "The model could not be estimated from the trial batches.");
        return 0;
    }
    memset(m->coef, 0, sizeof m->coef);
    for (j = 0, q = 0; j < m->nterms; j++)
        if (m->active[j]) m->coef[j] = beta[q++];
    if (sse < 0) sse = 0;
    if (sse > sst) sse = sst;

    mf->AnalysisVariances[10] = (float)(sst > 0 ? 100.0 * (sst - sse) / sst : 100.0);
    mf->AnalysisVariances[12] = (float)(n > p ? sqrt(sse / (n - p)) : 0);
    for (i = 0; i < n; i++) {
        cs->Actual[i] = (float)y[i];
        cs->Predicted[i] = (float)predict_z(m, X[i]);
    }
    return 1;
}

/* ------------------------------------------------------------------ desirability and search */

typedef struct {
    int np;
    double x[10], d[10]; /* sorted by x, d in 0..1 */
    double w;
} Curve;

static void make_curve(const DesirabilityCurve *dc, Curve *c)
{
    int i, j, np = dc->NumPoints;
    if (np < 0) np = 0;
    if (np > 10) np = 10;
    c->np = 0;
    for (i = 0; i < np; i++) {
        if (!isfinite(dc->Values[i]) || !isfinite(dc->Desirability[i])) continue;
        c->x[c->np] = dc->Values[i];
        c->d[c->np] = fmin(1.0, fmax(0.0, dc->Desirability[i] / 100.0));
        c->np++;
    }
    for (i = 1; i < c->np; i++) /* insertion sort by x */
        for (j = i; j > 0 && c->x[j] < c->x[j - 1]; j--) {
            double tx = c->x[j], td = c->d[j];
            c->x[j] = c->x[j - 1]; c->d[j] = c->d[j - 1];
            c->x[j - 1] = tx; c->d[j - 1] = td;
        }
    c->w = (isfinite(dc->Importance) && dc->Importance > 0) ? dc->Importance : 0;
}

static double curve_value(const Curve *c, double v)
{
    int i;
    if (c->np == 0) return 1.0;
    if (v <= c->x[0]) return c->d[0];
    if (v >= c->x[c->np - 1]) return c->d[c->np - 1];
    for (i = 1; i < c->np; i++)
        if (v <= c->x[i]) {
            double span = c->x[i] - c->x[i - 1];
            if (span <= 0) return c->d[i];
            return c->d[i - 1] + (c->d[i] - c->d[i - 1]) * (v - c->x[i - 1]) / span;
        }
    return c->d[c->np - 1];
}

typedef struct {
    const AnalysisFactor *af;
    const FactorSet *fs;
    int nc;
    Model *models;
    Curve *curves;
    double wsum;
    int nevals;
} Problem;

/* Overall desirability at coded x; D in 0..1; g is the search objective (D plus a small
 * arithmetic-mean term that gives direction where D is zero), -1 if the mix cannot be made. */
static double evaluate(Problem *pb, const double *x, double *D, double *pred)
{
    double val[NFAC], lsum = 0, asum = 0, dd;
    AnalysisBatch b;
    char msg[256];
    int j, zero = 0;
    pb->nevals++;
    decode(pb->af, pb->fs, x, val);
    if (!proportion(pb->af, pb->fs, val, &b, msg, sizeof msg)) { *D = 0; return -1; }
    for (j = 0; j < pb->nc; j++) {
        double y = predict_z(&pb->models[j], x), d = curve_value(&pb->curves[j], y);
        double w = pb->curves[j].w;
        if (pred) pred[j] = y;
        if (w <= 0) continue;
        asum += w * d;
        if (d <= 0) zero = 1;
        else lsum += w * log(d);
    }
    dd = zero ? 0 : exp(lsum / pb->wsum);
    *D = dd;
    return dd + 1e-3 * asum / pb->wsum;
}

/* Compass (pattern) search within the box [-1, 1]^k. */
static double polish(Problem *pb, double *x, double *Dout)
{
    int k = pb->fs->nfree, c, s, budget = 4000;
    double step = 0.25, D, g = evaluate(pb, x, &D, NULL), xt[NFAC];
    while (step > 1e-4 && budget > 0) {
        int improved = 0;
        for (c = 0; c < k && budget > 0; c++)
            for (s = -1; s <= 1; s += 2) {
                double gt, Dt;
                memcpy(xt, x, sizeof(double) * k);
                xt[c] = fmin(1.0, fmax(-1.0, x[c] + s * step));
                if (xt[c] == x[c]) continue;
                gt = evaluate(pb, xt, &Dt, NULL);
                budget--;
                if (gt > g + 1e-12) { g = gt; D = Dt; memcpy(x, xt, sizeof(double) * k); improved = 1; break; }
            }
        if (!improved) step *= 0.5;
    }
    *Dout = D;
    return g;
}

typedef struct { double x[NFAC]; double D, g; } Cand;

static int cmp_cand(const void *a, const void *b)
{
    const Cand *ca = a, *cb = b;
    if (ca->D != cb->D) return ca->D < cb->D ? 1 : -1;
    if (ca->g != cb->g) return ca->g < cb->g ? 1 : -1;
    return 0;
}

static double cand_dist(const double *a, const double *b, int k)
{
    double m = 0;
    int c;
    for (c = 0; c < k; c++) m = fmax(m, fabs(a[c] - b[c]));
    return m;
}

/* ------------------------------------------------------------------ pccmixopt */

EXPORT int32_t pccmixopt(int32_t aiNumTrialBatches, int32_t aiNumCriteria, int32_t *aiNumMixes,
                         const AnalysisFactor *aoAnalysisFactors, const AnalysisBatch *aoTrialBatches,
                         const DesirabilityCurve *aoDesirabilityCurves, const ModelOptions *aoModelOptions,
                         ModelFitting *aoModelFitting, CaseStatistics *aoTrialBatchCaseStats,
                         AnalysisBatch *aoAnalysisBatches, CaseStatistics *aoOptimizedMixesCaseStats,
                         FortranEvent *aoFortranEvent)
{
    static const char *src = "BRAVAREN_PCCMixOpt.pccmixopt";
    FactorSet fs;
    Model models[NCRIT];
    Curve curves[NCRIT];
    Problem pb;
    char msg[200], full[256];
    double X[NTRIAL][NFAC], y[NTRIAL];
    int n = aiNumTrialBatches, nc = aiNumCriteria, i, j, c, k;
    Cand *pool = NULL;
    int npool = 0, cap;
    Cand chosen[NOPT];
    int nchosen = 0;

    clear_event(aoFortranEvent);
    if (aiNumMixes) *aiNumMixes = 0;
    if (!aiNumMixes || !aoTrialBatches || !aoDesirabilityCurves || !aoModelFitting ||
        !aoTrialBatchCaseStats || !aoAnalysisBatches) {
        set_event(aoFortranEvent, src, 1, "A required argument is missing.");
        return 0;
    }
    if (n < 1 || n > NTRIAL) {
        snprintf(msg, sizeof msg, "The number of trial batches (%d) must be 1 to %d.", n, NTRIAL);
        set_event(aoFortranEvent, src, 4, msg);
        return 0;
    }
    if (nc < 1 || nc > NCRIT) {
        snprintf(msg, sizeof msg, "The number of criteria (%d) must be 1 to %d.", nc, NCRIT);
        set_event(aoFortranEvent, src, 5, msg);
        return 0;
    }
    if (!read_factors(aoAnalysisFactors, &fs, msg, sizeof msg)) { set_event(aoFortranEvent, src, 2, msg); return 0; }
    k = fs.nfree;
    if (n < k + 1) {
        snprintf(msg, sizeof msg, "%d trial batches are too few for %d free factors: the model needs at least %d.", n, k, k + 1);
        set_event(aoFortranEvent, src, 6, msg);
        return 0;
    }
    for (i = 0; i < n; i++) encode(&fs, aoTrialBatches[i].FactorValues, X[i]);

    /* model fits */
    for (j = 0; j < nc; j++) {
        for (i = 0; i < n; i++) y[i] = aoTrialBatches[i].CriterionValues[j];
        if (!fit_criterion(&models[j], &fs, n, X, y, &aoModelFitting[j], &aoTrialBatchCaseStats[j], msg, sizeof msg)) {
            snprintf(full, sizeof full, "Criterion %d: %s", j + 1, msg);
            set_event(aoFortranEvent, src, 7, full);
            return 0;
        }
        make_curve(&aoDesirabilityCurves[j], &curves[j]);
    }

    /* desirability weights */
    pb.af = aoAnalysisFactors; pb.fs = &fs; pb.nc = nc; pb.models = models; pb.curves = curves;
    pb.wsum = 0; pb.nevals = 0;
    for (j = 0; j < nc; j++) if (curves[j].np == 0) curves[j].w = 0;
    for (j = 0; j < nc; j++) pb.wsum += curves[j].w;
    if (pb.wsum <= 0) { /* no importance given: equal weights for every criterion with a curve */
        for (j = 0; j < nc; j++) if (curves[j].np > 0) { curves[j].w = 1; pb.wsum += 1; }
    }
    if (pb.wsum <= 0) {
        set_event(aoFortranEvent, src, 8, "No criterion has a desirability curve.");
        return 0;
    }

    /* search: starting points from a grid (or random points), the trial batches, then polishing */
    {
        int levels = k <= 2 ? 21 : k == 3 ? 11 : k == 4 ? 7 : k == 5 ? 5 : 0;
        int ngrid = 1, nstart, s;
        if (levels) for (c = 0; c < k; c++) ngrid *= levels;
        else ngrid = 4000;
        cap = ngrid + n + 64;
        pool = (Cand *)malloc(sizeof(Cand) * cap);
        if (!pool) { set_event(aoFortranEvent, src, 9, "Out of memory."); return 0; }
        rng_state = 0x2545F4914F6CDD1DULL;
        for (s = 0; s < ngrid; s++) {
            Cand *cd = &pool[npool];
            int r = s;
            for (c = 0; c < k; c++) {
                if (levels) { cd->x[c] = -1.0 + 2.0 * (r % levels) / (levels - 1); r /= levels; }
                else cd->x[c] = 2.0 * rng_uniform() - 1.0;
            }
            cd->g = evaluate(&pb, cd->x, &cd->D, NULL);
            npool++;
        }
        for (i = 0; i < n; i++) {
            Cand *cd = &pool[npool];
            for (c = 0; c < k; c++) cd->x[c] = fmin(1.0, fmax(-1.0, X[i][c]));
            cd->g = evaluate(&pb, cd->x, &cd->D, NULL);
            npool++;
        }
        qsort(pool, npool, sizeof(Cand), cmp_cand);
        /* best starts, ranked by g, kept apart from each other */
        {
            Cand starts[48];
            int ns = 0, a;
            Cand *byg = (Cand *)malloc(sizeof(Cand) * npool);
            if (!byg) { free(pool); set_event(aoFortranEvent, src, 9, "Out of memory."); return 0; }
            memcpy(byg, pool, sizeof(Cand) * npool);
            for (a = 0; a < npool; a++) byg[a].D = byg[a].g; /* sort on g */
            qsort(byg, npool, sizeof(Cand), cmp_cand);
            for (a = 0; a < npool && ns < 48; a++) {
                int ok = 1, b2;
                if (byg[a].g < 0) break;
                for (b2 = 0; b2 < ns; b2++) if (cand_dist(byg[a].x, starts[b2].x, k) < 0.15) { ok = 0; break; }
                if (ok) starts[ns++] = byg[a];
            }
            free(byg);
            nstart = ns;
            /* polished points replace the pool's tail (the pool is sorted best first) */
            if (npool + nstart > cap) npool = cap - nstart;
            for (a = 0; a < nstart; a++) {
                Cand *cd = &pool[npool++];
                memcpy(cd->x, starts[a].x, sizeof cd->x);
                cd->g = polish(&pb, cd->x, &cd->D);
            }
        }
        qsort(pool, npool, sizeof(Cand), cmp_cand);
    }

    /* up to 10 distinct mixes with the highest overall desirability */
    for (i = 0; i < npool && nchosen < NOPT; i++) {
        int ok = 1, a;
        if (!(pool[i].D > 0) || pool[i].g < 0) break;
        for (a = 0; a < nchosen; a++)
            if (k == 0 || cand_dist(pool[i].x, chosen[a].x, k) < 0.1) { ok = 0; break; }
        if (ok) chosen[nchosen++] = pool[i];
    }
    free(pool);

    memset(aoAnalysisBatches, 0, sizeof(AnalysisBatch) * NOPT);
    for (i = 0; i < nchosen; i++) {
        AnalysisBatch *b = &aoAnalysisBatches[i];
        double val[NFAC], D, pred[NCRIT];
        evaluate(&pb, chosen[i].x, &D, pred);
        decode(aoAnalysisFactors, &fs, chosen[i].x, val);
        if (!proportion(aoAnalysisFactors, &fs, val, b, msg, sizeof msg)) continue; /* cannot happen: D > 0 */
        b->MixID = i + 1;
        for (c = 0; c < fs.nf; c++) b->FactorValues[c] = (float)val[c];
        for (j = 0; j < nc; j++) b->CriterionValues[j] = (float)pred[j];
        b->OverallDesirability = (float)(100.0 * D);
    }
    *aiNumMixes = nchosen;
    return 1;
}
