-- Schema of the outpatient billing page's database (PostgreSQL).

-- Part 1: hospital, users, parameters, doctors, patients, visits

-- Part 2: bills, advances, day close, banks, credit limits
