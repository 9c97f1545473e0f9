-- Stand-in for the faculty's escolar SQL Server database: the tables and procedures that the
-- program's SQL names, as PostgreSQL tables and functions. A procedure's filter that the program
-- may leave out is DEFAULT NULL and, when given, honoured.

CREATE TABLE Carreras (
    clave_carrera varchar(10) PRIMARY KEY,
    nombre_carrera varchar(200) NOT NULL
);

CREATE TABLE PlanesEstudio (
    clave_carrera varchar(10) REFERENCES Carreras,
    clave_plan_estudios integer,
    clave_grado varchar(1) NOT NULL DEFAULT 'L',
    id_modalidad_planestudios smallint,
    creditos_obligatorios_plan smallint NOT NULL DEFAULT 0,
    creditos_optativos_plan smallint NOT NULL DEFAULT 0,
    materias_obligatorias_plan smallint NOT NULL DEFAULT 0,
    materias_optativas_plan smallint NOT NULL DEFAULT 0,
    regularizaciones_plan smallint NOT NULL DEFAULT 0,
    regularizaciones_materia smallint NOT NULL DEFAULT 0,
    PRIMARY KEY (clave_carrera, clave_plan_estudios)
);

-- One row for each career a student studies: the status that the program writes, the count of
-- third ordinaries, and the student's progress in the plan.
CREATE TABLE AlumnosCarreras (
    clave_unica varchar(10),
    nombre varchar(200) NOT NULL,
    clave_carrera varchar(10),
    clave_plan_estudios integer,
    generacion smallint,
    clave_area_especializacion smallint NOT NULL DEFAULT 0,
    clave_estatus smallint NOT NULL,
    esta_de_movilidad boolean NOT NULL DEFAULT false,
    materias_reprobadas_pendientes smallint NOT NULL DEFAULT 0,
    creditos_obligatorios smallint NOT NULL DEFAULT 0,
    creditos_optativos smallint NOT NULL DEFAULT 0,
    materias_obligatorias smallint NOT NULL DEFAULT 0,
    materias_optativas smallint NOT NULL DEFAULT 0,
    titulado boolean NOT NULL DEFAULT false,
    realizo_pago boolean NOT NULL DEFAULT false,
    tercer_ordinario smallint NOT NULL DEFAULT 0,
    PRIMARY KEY (clave_unica, clave_carrera, clave_plan_estudios, generacion),
    FOREIGN KEY (clave_carrera, clave_plan_estudios) REFERENCES PlanesEstudio
);

CREATE TABLE AlumnosInscripciones (
    clave_unica varchar(10) NOT NULL,
    cve_carrera varchar(10) NOT NULL,
    cve_plan_estudios integer NOT NULL,
    generacion smallint NOT NULL,
    clave_ciclo_escolar varchar(9) NOT NULL,
    periodo integer NOT NULL,
    clave_materia numeric(9) NOT NULL,
    clave_materia_revalidacion_normal numeric(9)
);

CREATE TABLE Kardex (
    clave_unica varchar(10) NOT NULL,
    cve_carrera varchar(10) NOT NULL,
    cve_plan_estudios integer NOT NULL,
    generacion smallint NOT NULL,
    clave_materia numeric(9) NOT NULL,
    nombre_materia varchar(200) NOT NULL,
    clave_ciclo_escolar varchar(9) NOT NULL,
    periodo integer NOT NULL,
    clave_tipo_examen smallint NOT NULL,
    calificacion varchar(5) NOT NULL,
    fecha_acta date NOT NULL,
    estado_materia varchar(1) NOT NULL,
    numero_oportunidad smallint NOT NULL DEFAULT 1,
    id_modalidad_sd smallint NOT NULL DEFAULT 0,
    examenes_permitidos smallint NOT NULL DEFAULT 3,
    permite_regularizacion boolean NOT NULL DEFAULT true
);

CREATE TABLE AlumnosBajas (
    clave_unica varchar(10) NOT NULL,
    clave_carrera varchar(10) NOT NULL,
    clave_plan_estudios integer NOT NULL,
    generacion smallint NOT NULL,
    fecha_inicio_baja date NOT NULL,
    fecha_final_baja date NOT NULL,
    clave_estatus integer NOT NULL,
    clave_ciclo_escolar varchar(9) NOT NULL,
    periodo integer NOT NULL
);

CREATE TABLE ReporteBajasReglamentarias (
    clave_unica varchar(10) NOT NULL,
    reporte text NOT NULL,
    clave_materia integer NOT NULL,
    fecha_acta timestamp NOT NULL
);

CREATE TABLE AlumnosMateriaUnica (
    clave_unica varchar(10) NOT NULL,
    clave_carrera varchar(10) NOT NULL,
    clave_plan_estudios integer NOT NULL,
    clave_materia varchar(9) NOT NULL
);

-- The career records that the optional filters of the three queries below select.
CREATE FUNCTION Filtra_AlumnosCarreras(clave_unica text, carrera text, plan integer, generacion integer, area_especializacion integer)
RETURNS SETOF AlumnosCarreras LANGUAGE sql AS $$
    SELECT * FROM AlumnosCarreras ac
    WHERE ($1 IS NULL OR ac.clave_unica = $1) AND ($2 IS NULL OR ac.clave_carrera = $2)
      AND ($3 IS NULL OR ac.clave_plan_estudios = $3) AND ($4 IS NULL OR ac.generacion = $4)
      AND ($5 IS NULL OR ac.clave_area_especializacion = $5)
$$;

CREATE TYPE DatosAlumno AS (
    clave_unica varchar, nombre varchar, clave_carrera varchar, nombre_carrera varchar,
    clave_plan_estudios integer, clave_area_especializacion smallint, generacion smallint,
    clave_grado varchar, esta_de_movilidad boolean, tiene_inscripciones boolean,
    materias_reprobadas_pendientes smallint, clave_estatus smallint, id_modalidad_planestudios smallint,
    creditos_obligatorios smallint, creditos_optativos smallint,
    creditos_obligatorios_plan smallint, creditos_optativos_plan smallint,
    materias_obligatorias smallint, materias_optativas smallint,
    materias_obligatorias_plan smallint, materias_optativas_plan smallint,
    regularizaciones_plan smallint, regularizaciones_materia smallint, titulado boolean, realizo_pago boolean
);

-- The students of the faculty with their plan; tiene_inscripciones tells whether they have
-- subjects enrolled in the cycle and period.
CREATE FUNCTION Regresa_Datos_Alumnos(ciclo text, periodo integer, clave_unica text DEFAULT NULL, carrera text DEFAULT NULL,
    plan integer DEFAULT NULL, generacion integer DEFAULT NULL, area_especializacion integer DEFAULT NULL)
RETURNS SETOF DatosAlumno LANGUAGE sql AS $$
    SELECT ac.clave_unica, ac.nombre, ac.clave_carrera, c.nombre_carrera, ac.clave_plan_estudios,
           ac.clave_area_especializacion, ac.generacion, pe.clave_grado, ac.esta_de_movilidad,
           EXISTS (SELECT 1 FROM AlumnosInscripciones ai
                   WHERE ai.clave_unica = ac.clave_unica AND ai.cve_carrera = ac.clave_carrera
                     AND ai.cve_plan_estudios = ac.clave_plan_estudios AND ai.generacion = ac.generacion
                     AND ai.clave_ciclo_escolar = $1 AND ai.periodo = $2),
           ac.materias_reprobadas_pendientes, ac.clave_estatus, pe.id_modalidad_planestudios,
           ac.creditos_obligatorios, ac.creditos_optativos, pe.creditos_obligatorios_plan, pe.creditos_optativos_plan,
           ac.materias_obligatorias, ac.materias_optativas, pe.materias_obligatorias_plan, pe.materias_optativas_plan,
           pe.regularizaciones_plan, pe.regularizaciones_materia, ac.titulado, ac.realizo_pago
    FROM Filtra_AlumnosCarreras($3, $4, $5, $6, $7) ac
    JOIN PlanesEstudio pe ON pe.clave_carrera = ac.clave_carrera AND pe.clave_plan_estudios = ac.clave_plan_estudios
    JOIN Carreras c ON c.clave_carrera = ac.clave_carrera
    ORDER BY ac.clave_unica
$$;

-- The withdrawals recorded for the cycle and period.
CREATE FUNCTION Consulta_AlumnosBajas(ciclo text, periodo integer, clave_unica text DEFAULT NULL, carrera text DEFAULT NULL,
    plan integer DEFAULT NULL, generacion integer DEFAULT NULL, area_especializacion integer DEFAULT NULL)
RETURNS SETOF AlumnosBajas LANGUAGE sql AS $$
    SELECT b.* FROM AlumnosBajas b
    JOIN Filtra_AlumnosCarreras($3, $4, $5, $6, $7) ac ON ac.clave_unica = b.clave_unica AND ac.clave_carrera = b.clave_carrera
        AND ac.clave_plan_estudios = b.clave_plan_estudios AND ac.generacion = b.generacion
    WHERE b.clave_ciclo_escolar = $1 AND b.periodo = $2
$$;

-- The whole transcript of the students.
CREATE FUNCTION sp_InfoKardexEstatusAlumnos(ciclo text, periodo integer, clave_unica text DEFAULT NULL, carrera text DEFAULT NULL,
    plan integer DEFAULT NULL, generacion integer DEFAULT NULL, area_especializacion integer DEFAULT NULL)
RETURNS SETOF Kardex LANGUAGE sql AS $$
    SELECT k.* FROM Kardex k
    JOIN Filtra_AlumnosCarreras($3, $4, $5, $6, $7) ac ON ac.clave_unica = k.clave_unica AND ac.clave_carrera = k.cve_carrera
        AND ac.clave_plan_estudios = k.cve_plan_estudios AND ac.generacion = k.generacion
    ORDER BY k.clave_unica, k.fecha_acta
$$;

CREATE FUNCTION Actualiza_Edo_AlumnosCarreras(clave_unica text, carrera text, plan integer, generacion integer, estatus_ahora integer)
RETURNS integer LANGUAGE sql AS $$
    WITH cambiados AS (
        UPDATE AlumnosCarreras ac SET clave_estatus = $5
        WHERE ac.clave_unica = $1 AND ac.clave_carrera = $2 AND ac.clave_plan_estudios = $3 AND ac.generacion = $4
        RETURNING 1)
    SELECT count(*)::integer FROM cambiados
$$;

CREATE FUNCTION Actualiza_3er_Ordinario(clave_unica text, carrera text, plan integer, generacion integer, valor integer)
RETURNS integer LANGUAGE sql AS $$
    WITH cambiados AS (
        UPDATE AlumnosCarreras ac SET tercer_ordinario = $5
        WHERE ac.clave_unica = $1 AND ac.clave_carrera = $2 AND ac.clave_plan_estudios = $3 AND ac.generacion = $4
        RETURNING 1)
    SELECT count(*)::integer FROM cambiados
$$;

CREATE FUNCTION Consulta_ReporteBajasReglamentarias(clave_unica text, reporte text)
RETURNS integer LANGUAGE sql AS $$
    SELECT CASE WHEN EXISTS (SELECT 1 FROM ReporteBajasReglamentarias r WHERE r.clave_unica = $1 AND r.reporte = $2)
                THEN 1 ELSE 0 END
$$;

-- Records the withdrawal, once for its cycle, period and status, from today to the end of a
-- six-month period.
CREATE FUNCTION Insertar_AlumnosBajas(clave_unica text, clave_carrera text, clave_plan_estudios integer, generacion integer,
    clave_ciclo_escolar text, periodo integer, estatus integer)
RETURNS TABLE (insertados integer) LANGUAGE sql AS $$
    WITH insertados AS (
        INSERT INTO AlumnosBajas (clave_unica, clave_carrera, clave_plan_estudios, generacion, fecha_inicio_baja,
                                  fecha_final_baja, clave_estatus, clave_ciclo_escolar, periodo)
        SELECT $1, $2, $3, $4, current_date, (current_date + interval '6 months')::date, $7, $5, $6
        WHERE NOT EXISTS (SELECT 1 FROM AlumnosBajas b
                          WHERE b.clave_unica = $1 AND b.clave_carrera = $2 AND b.clave_plan_estudios = $3
                            AND b.generacion = $4 AND b.clave_ciclo_escolar = $5 AND b.periodo = $6 AND b.clave_estatus = $7)
        RETURNING 1)
    SELECT count(*)::integer FROM insertados
$$;
