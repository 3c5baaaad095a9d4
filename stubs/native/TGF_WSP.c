/* TGF_WSP.c - stand-in for the weather-station picker TGF_WSP.dll (entry point wspickn) that
 * Compass.Common's Geography.SelectLocation calls (005 clsGeography.vb, DllImport "TGF_WSP.dll").
 * Written from that caller: given the target's latitude/longitude (degrees, minutes, seconds; the
 * sign is carried by the degrees) and every station's position and elevation (feet), it picks up
 * to MaxSelections (at most 10) stations near the target, weights them (nearer, and closer in
 * elevation to the estimated site elevation, weighs more; the weights sum to 1), estimates the
 * target's elevation as the weighted station elevation and returns 1. Station indexes are 1-based
 * positions in the station array, nearest first. Each station's great-circle distance from the
 * target (km) is written to its Distance field. On failure it returns 0, selects nothing and
 * stores an event code in liEventPointer:
 *   1 no stations / null argument, 2 target position invalid, 3 a station position invalid,
 *   4 MaxSelections < 1.
 * Selection rule: candidates are the MaxSelections nearest stations; a candidate is kept when its
 * raw weight is at least DeviationThreshold times the largest raw weight (UseCV = 1, the default)
 * or times the mean raw weight of the candidates (UseCV = 2). Raw weight = elevation similarity /
 * distance^2, with similarity = 1 / (1 + (dz / 1000 ft)^2). A target within 1 km of a station
 * takes that station alone. The units fields are accepted as given: distances are computed in km
 * and elevations are taken in the caller's units (feet). */
#include <math.h>
#include <string.h>

#define WSP_MAXSEL 10

typedef struct {
    float Latitude[3];
    float Longitude[3];
    float Elevation;
    float Distance;
} WSList;

typedef struct {
    int NumStations;
    int DistanceUnits;
    int ElevationUnits;
    int UseCV;
    float DeviationThreshold;
    int MaxSelections;
    int iNumSelected;
    int iSelectedIndexes[WSP_MAXSEL];
    float xSelectedWeights[WSP_MAXSEL];
    float xSelectedLatitude[3];
    float xSelectedLongitude[3];
    float xSelectedElevation;
    float xMaxElevationDiff;
    int liEventPointer;
} WSGeneral;

static const double kPi = 3.14159265358979323846;
static const double kEarthKm = 6371.0;
static const double kElevScaleFt = 1000.0;

/* Decimal degrees from D/M/S with the sign on the degrees (or on any part). */
static double dms(const float v[3])
{
    double d = fabs((double)v[0]) + fabs((double)v[1]) / 60.0 + fabs((double)v[2]) / 3600.0;
    return (v[0] < 0 || v[1] < 0 || v[2] < 0) ? -d : d;
}

static int valid(double lat, double lon)
{
    return isfinite(lat) && isfinite(lon) && fabs(lat) <= 90.0 && fabs(lon) <= 180.0;
}

static double distance_km(double lat1, double lon1, double lat2, double lon2)
{
    double p1 = lat1 * kPi / 180.0, p2 = lat2 * kPi / 180.0;
    double dp = p2 - p1, dl = (lon2 - lon1) * kPi / 180.0;
    double a = sin(dp / 2) * sin(dp / 2) + cos(p1) * cos(p2) * sin(dl / 2) * sin(dl / 2);
    if (a > 1.0) a = 1.0;
    return 2.0 * kEarthKm * asin(sqrt(a));
}

static int fail(WSGeneral *g, int code)
{
    if (g) {
        g->iNumSelected = 0;
        g->liEventPointer = code;
    }
    return 0;
}

int wspickn(int n, WSGeneral *g, WSList *list)
{
    int order[WSP_MAXSEL], ncand = 0, i, j, k, maxsel;
    double raw[WSP_MAXSEL], lat, lon, zest, wsum, rmax, rmean, thr, sum;

    if (g == NULL) return 0;
    if (n <= 0 || list == NULL) return fail(g, 1);
    maxsel = g->MaxSelections;
    if (maxsel < 1) return fail(g, 4);
    if (maxsel > WSP_MAXSEL) maxsel = WSP_MAXSEL;
    lat = dms(g->xSelectedLatitude);
    lon = dms(g->xSelectedLongitude);
    if (!valid(lat, lon)) return fail(g, 2);

    /* Distances, and the nearest maxsel stations by insertion into a sorted list. */
    for (i = 0; i < n; i++) {
        double slat = dms(list[i].Latitude), slon = dms(list[i].Longitude), d;
        if (!valid(slat, slon) || !isfinite(list[i].Elevation)) return fail(g, 3);
        d = distance_km(lat, lon, slat, slon);
        list[i].Distance = (float)d;
        for (k = ncand; k > 0 && list[order[k - 1]].Distance > d; k--)
            if (k < maxsel) order[k] = order[k - 1];
        if (k < maxsel) {
            order[k] = i;
            if (ncand < maxsel) ncand++;
        }
    }

    memset(g->iSelectedIndexes, 0, sizeof g->iSelectedIndexes);
    memset(g->xSelectedWeights, 0, sizeof g->xSelectedWeights);

    if (list[order[0]].Distance < 1.0f) {        /* the target is at a station */
        g->iNumSelected = 1;
        g->iSelectedIndexes[0] = order[0] + 1;
        g->xSelectedWeights[0] = 1.0f;
        g->xSelectedElevation = list[order[0]].Elevation;
        g->xMaxElevationDiff = 0.0f;
        g->liEventPointer = 0;
        return 1;
    }

    /* First elevation estimate: inverse-distance-squared mean of the candidates. */
    zest = 0.0; wsum = 0.0;
    for (j = 0; j < ncand; j++) {
        double d = list[order[j]].Distance, w = 1.0 / (d * d);
        zest += w * list[order[j]].Elevation;
        wsum += w;
    }
    zest /= wsum;

    /* Raw weights: elevation similarity over distance squared. */
    rmax = 0.0; rmean = 0.0;
    for (j = 0; j < ncand; j++) {
        double d = list[order[j]].Distance;
        double dz = (list[order[j]].Elevation - zest) / kElevScaleFt;
        raw[j] = 1.0 / (1.0 + dz * dz) / (d * d);
        if (raw[j] > rmax) rmax = raw[j];
        rmean += raw[j];
    }
    rmean /= ncand;
    thr = g->DeviationThreshold;
    if (!(thr >= 0.0) || thr > 1.0) thr = 0.2;
    thr *= (g->UseCV == 2) ? rmean : rmax;

    /* Keep the candidates above the threshold (always the best one), nearest first. */
    k = 0; sum = 0.0;
    for (j = 0; j < ncand; j++) {
        if (raw[j] >= thr || raw[j] == rmax) {
            order[k] = order[j];
            raw[k] = raw[j];
            sum += raw[j];
            k++;
        }
    }

    g->iNumSelected = k;
    zest = 0.0;
    for (j = 0; j < k; j++) {
        g->iSelectedIndexes[j] = order[j] + 1;
        g->xSelectedWeights[j] = (float)(raw[j] / sum);
        zest += raw[j] / sum * list[order[j]].Elevation;
    }
    /* Make the float weights add up to exactly 1 by giving the rounding rest to the largest. */
    {
        float fs = 0.0f; int big = 0;
        for (j = 0; j < k; j++) {
            fs += g->xSelectedWeights[j];
            if (g->xSelectedWeights[j] > g->xSelectedWeights[big]) big = j;
        }
        g->xSelectedWeights[big] += 1.0f - fs;
    }
    g->xSelectedElevation = (float)zest;
    g->xMaxElevationDiff = 0.0f;
    for (j = 0; j < k; j++) {
        float dz = (float)fabs(list[order[j]].Elevation - zest);
        if (dz > g->xMaxElevationDiff) g->xMaxElevationDiff = dz;
    }
    g->liEventPointer = 0;
    return 1;
}
