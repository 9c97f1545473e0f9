-- Students of the stand-in escolar database for the tests and for trying the program: cycle
-- 2026-2027, period 1. Running it again puts every row back as it was.
TRUNCATE Carreras, PlanesEstudio, AlumnosCarreras, AlumnosInscripciones, Kardex, AlumnosBajas,
         ReporteBajasReglamentarias, AlumnosMateriaUnica;

INSERT INTO Carreras VALUES ('101', 'Arquitectura');
-- Plan 2013 counts subjects (modality 2); plan 2000 has no modality.
INSERT INTO PlanesEstudio (clave_carrera, clave_plan_estudios, id_modalidad_planestudios, materias_obligatorias_plan,
                           materias_optativas_plan, regularizaciones_plan, regularizaciones_materia)
VALUES ('101', 2013, 2, 40, 5, 6, 3), ('101', 2000, NULL, 40, 5, 6, 3);

INSERT INTO AlumnosCarreras (clave_unica, nombre, clave_carrera, clave_plan_estudios, generacion, clave_estatus,
                             realizo_pago, materias_obligatorias, materias_optativas) VALUES
    ('100001', 'Ana Pérez', '101', 2013, 2024, 1, false, 10, 0),    -- no subjects: Baja temporal
    ('100002', 'Luis Gómez', '101', 2013, 2024, 1, true, 10, 0),    -- paid, no subjects: Inscrito (Sin Materias)
    ('100003', 'Eva Ruiz', '101', 2000, 2020, 1, false, 10, 0),     -- plan with no modality: error
    ('100004', 'Jorge Díaz', '101', 2013, 2025, 0, false, 3, 0),    -- subjects enrolled: Inscrito
    ('100005', 'Sofía León', '101', 2013, 2021, 1, false, 40, 5),   -- plan finished: Egresado
    ('100006', 'Raúl Soto', '101', 2013, 2023, 1, false, 12, 0);    -- two SD in a subject: Baja (Reglamentaria)

INSERT INTO AlumnosInscripciones VALUES
    ('100004', '101', 2013, 2025, '2026-2027', 1, 501, NULL),
    ('100006', '101', 2013, 2023, '2026-2027', 1, 301, NULL);

INSERT INTO Kardex (clave_unica, cve_carrera, cve_plan_estudios, generacion, clave_materia, nombre_materia,
                    clave_ciclo_escolar, periodo, clave_tipo_examen, calificacion, fecha_acta, estado_materia, id_modalidad_sd)
VALUES
    ('100006', '101', 2013, 2023, 301, 'Geometría', '2024-2025', 1, 1, 'SD', '2024-12-10', 'R', 5),
    ('100006', '101', 2013, 2023, 301, 'Geometría', '2025-2026', 1, 1, 'SD', '2025-12-10', 'R', 5),
    ('100006', '101', 2013, 2023, 302, 'Dibujo', '2024-2025', 1, 1, '9', '2024-12-11', 'A', 0);
